' An image item of type Stamp that holds a bitmap together with its resolution, pixel size and two
' scale factors. Copying gives the new item its own bitmap through SystemUtil.BitmapCopyNew, so
' either copy can be disposed without affecting the other. Dispose releases the bitmap once and
' clears the reference.
Imports System.Drawing

Public Class ImageItemData
    Inherits ItemData
    Implements IDisposable
    ''' <summary>イメージビットマップ</summary>
    Public Bmp As Bitmap = Nothing
    ''' <summary>画像の解像度(Dpi),Xが横で左上のX座標</summary>
    Public ResolutionX As Single = 0
    ''' <summary>画像の解像度(Dpi),Yが縦で左上のY座標</summary>
    Public ResolutionY As Single = 0
    ''' <summary>画像の幅(Pixel)</summary>
    Public Width As Integer = 0
    ''' <summary>画像の高さ(Pixel)</summary>
    Public Height As Integer = 0
    ''' <summary>縮尺1(X座標)</summary>
    Public RateX As Single = 0
    ''' <summary>縮尺2(Y座標)</summary>
    Public RateY As Single = 0

    Public Sub New()
        Me.ItemType = EnumItemType.Stamp
    End Sub

#Region "abstractメソッド実装"
    ''' <summary>
    ''' Divides each coordinate by dblR and rounds with CInt, which rounds halves to even. For
    ''' example, x=300, y=150 and dblR=1.5 give (200,100). A dblR of zero produces Infinity, and
    ''' CInt then throws OverflowException.
    ''' </summary>
    Protected Overrides Function GetOffsetPosLifeSize(x As Integer, y As Integer, dblR As Double) As Point
        Dim ptNewPos = New Point(CInt(x / dblR), CInt(y / dblR))
        Return ptNewPos
    End Function

    ''' <summary>
    ''' Copies only the fields declared in this class. Bmp is duplicated rather than shared, so
    ''' disposing one item cannot invalidate the other's bitmap.
    ''' </summary>
    Public Overrides Function CopyCustomItem() As ItemData
        Dim item = New ImageItemData()
        item.Bmp = SystemUtil.BitmapCopyNew(Me.Bmp)     'こちらは別インスタンスとしたい
        item.ResolutionX = ResolutionX      'ValueはそのままコピーでOK
        item.ResolutionY = ResolutionY      'ValueはそのままコピーでOK
        item.Width = Me.Width
        item.Height = Me.Height
        item.RateX = Me.RateX
        item.RateY = Me.RateY
        Return item
    End Function
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ''' <summary>
    ''' disposedValue makes repeated calls harmless. The disposing flag is not consulted, so the
    ''' bitmap is released on either path.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If Me.Bmp IsNot Nothing Then
                Me.Bmp.Dispose()
                Me.Bmp = Nothing
            End If
            Me.disposedValue = True
        End If
    End Sub

    ' Visual Basic によって追加されたコードは、破棄可能なパターンを正しく実装できるようにするためのものです。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
