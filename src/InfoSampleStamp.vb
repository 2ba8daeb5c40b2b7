' Keeps a named stamp bitmap, a resize flag and an optional reduced bitmap, and serializes them
' into a binary record or restores them from one. Fields go out in a fixed order: the
' Int32-counted UTF-8 name, one Boolean byte, the Int32-counted Bmp bytes, then the Int32-counted
' SmallBmp bytes or a bare zero. SaveMem places the record's total length in front of it, while
' LoadMem begins at the name count, so the caller consumes that prefix first. Dispose releases
' both bitmaps once.
Imports System.Drawing
Imports System.IO

Public Class InfoSampleStamp
    Implements IDisposable
    Public StampName As String = ""
    Public Bmp As Bitmap = Nothing
    Public SmallBmp As Bitmap = Nothing
    Public IsResize As Boolean = False

    Public Sub LoadMem(mem As MemoryStream)
        Dim ic As New ImageConverter
        Dim bufLen(3) As Byte
        mem.Read(bufLen, 0, bufLen.Length)
        Dim len As Integer = BitConverter.ToInt32(bufLen, 0)
        ' Guards each count against negative values and values beyond the stream's remaining
        ' bytes; a bad count throws InvalidDataException.
        CheckLength(mem, len)
        Dim buf(len - 1) As Byte
        mem.Read(buf, 0, buf.Length)
        Me.StampName = System.Text.Encoding.UTF8.GetString(buf)
        ReDim buf(0)
        mem.Read(buf, 0, buf.Length)
        Me.IsResize = BitConverter.ToBoolean(buf, 0)

        ReDim bufLen(3)
        mem.Read(bufLen, 0, bufLen.Length)
        len = BitConverter.ToInt32(bufLen, 0)
        CheckLength(mem, len)
        ReDim buf(len - 1)
        mem.Read(buf, 0, buf.Length)
        Me.Bmp = ic.ConvertFrom(buf)

        ReDim bufLen(3)
        mem.Read(bufLen, 0, bufLen.Length)
        len = BitConverter.ToInt32(bufLen, 0)
        CheckLength(mem, len)
        ' A zero count means no small bitmap was saved, and SmallBmp is then left as it was.
        If len = 0 Then
            'nop
        Else

            ReDim buf(len - 1)
            mem.Read(buf, 0, buf.Length)
            Me.SmallBmp = ic.ConvertFrom(buf)
        End If
    End Sub

    Private Shared Sub CheckLength(mem As MemoryStream, len As Integer)
        If len < 0 OrElse len > mem.Length - mem.Position Then
            Throw New InvalidDataException("Invalid length in stamp data.")
        End If
    End Sub

    Public Sub SaveMem(ByRef mem As MemoryStream)
        Dim ic As New ImageConverter

        ' The record is assembled in a local stream so its total length can be written to mem
        ' before the record itself.
        Using stLocal As New MemoryStream
            Dim buf As Byte() = System.Text.Encoding.UTF8.GetBytes(Me.StampName)
            Dim bufLen() As Byte = BitConverter.GetBytes(buf.Length)
            stLocal.Write(bufLen, 0, bufLen.Length)
            stLocal.Write(buf, 0, buf.Length)
            Dim bufValue() As Byte = BitConverter.GetBytes(Me.IsResize)
            stLocal.Write(bufValue, 0, bufValue.Length)

            ' ImageConverter yields Bmp's encoded image as a byte array, which is stored as a
            ' counted field.
            Dim bufData() As Byte = CType(ic.ConvertTo(Bmp, GetType(Byte())), Byte())
            bufLen = BitConverter.GetBytes(bufData.Length)
            stLocal.Write(bufLen, 0, bufLen.Length)
            stLocal.Write(bufData, 0, bufData.Length)

            If Me.SmallBmp IsNot Nothing Then
                Dim bufSmall() As Byte = CType(ic.ConvertTo(Me.SmallBmp, GetType(Byte())), Byte())
                bufLen = BitConverter.GetBytes(bufSmall.Length)
                stLocal.Write(bufLen, 0, bufLen.Length)
                stLocal.Write(bufSmall, 0, bufSmall.Length)
            Else
                ' Writing a zero count keeps the layout fixed, so LoadMem always finds a count at
                ' this position.
                bufLen = BitConverter.GetBytes(0)
                stLocal.Write(bufLen, 0, bufLen.Length)
            End If

            bufLen = BitConverter.GetBytes(CInt(stLocal.Length))
            mem.Write(bufLen, 0, bufLen.Length)
            stLocal.WriteTo(mem)
        End Using
    End Sub

    Private disposedValue As Boolean
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If Me.Bmp IsNot Nothing Then
                Me.Bmp.Dispose()
                Me.Bmp = Nothing
            End If
            If Me.SmallBmp IsNot Nothing Then
                Me.SmallBmp.Dispose()
                Me.SmallBmp = Nothing
            End If
            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
