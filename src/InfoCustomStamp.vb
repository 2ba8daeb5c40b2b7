' Holds one stamp image with its name, a resize flag and an optional small bitmap, and converts it
' to and from a length-prefixed binary record. SaveMem writes these fields in order: an Int32 byte
' count and the UTF-8 name, one Boolean byte, an Int32 count and the encoded Bmp, then an Int32
' count and SmallBmp or a bare zero. It then puts the record's total length in front of the whole
' record. LoadMem reads the same fields in the same order but starts at the name count, so the
' stream must already be past that outer prefix. Clear and Dispose both release the two bitmaps.
Imports System.Drawing
Imports System.IO

Public Class InfoCustomStamp
    Implements IDisposable
    Public StampName As String = ""
    Public Bmp As Bitmap = Nothing
    Public SmallBmp As Bitmap = Nothing
    Public IsResize As Boolean = False

    ''' <summary>
    ''' Frees both bitmaps but leaves disposedValue unset, so the object can be loaded again
    ''' afterwards.
    ''' </summary>
    Public Sub Clear()
        If Me.Bmp IsNot Nothing Then
            Me.Bmp.Dispose()
            Me.Bmp = Nothing
        End If

        If Me.SmallBmp IsNot Nothing Then
            Me.SmallBmp.Dispose()
            Me.SmallBmp = Nothing
        End If
    End Sub
    Public Sub LoadMem(mem As MemoryStream)
        Dim ic As New ImageConverter
        Dim bufLen(3) As Byte
        mem.Read(bufLen, 0, bufLen.Length)
        Dim len As Integer = BitConverter.ToInt32(bufLen, 0)
        ' Rejects a negative count, or one longer than the bytes left, before a buffer of that
        ' size is allocated.
        CheckLength(mem, len)
        Dim buf(len - 1) As Byte
        mem.Read(buf, 0, buf.Length)
        Me.StampName = System.Text.Encoding.UTF8.GetString(buf)
        ' Shrinks the buffer to one byte, matching the single byte BitConverter writes for a
        ' Boolean.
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
        ' A zero count marks an absent small bitmap, and SmallBmp then keeps whatever value it
        ' already had.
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

        Using stLocal As New MemoryStream
            Dim buf As Byte() = System.Text.Encoding.UTF8.GetBytes(Me.StampName)
            Dim bufLen() As Byte = BitConverter.GetBytes(buf.Length)
            stLocal.Write(bufLen, 0, bufLen.Length)
            stLocal.Write(buf, 0, buf.Length)
            Dim bufValue() As Byte = BitConverter.GetBytes(Me.IsResize)
            stLocal.Write(bufValue, 0, bufValue.Length)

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
                bufLen = BitConverter.GetBytes(0)
                stLocal.Write(bufLen, 0, bufLen.Length)
            End If

            ' The outer prefix is the record's total size. For example, name "AB" with 1000 Bmp
            ' bytes and no SmallBmp gives 4+2+1+4+1000+4 = 1015.
            bufLen = BitConverter.GetBytes(CInt(stLocal.Length))
            mem.Write(bufLen, 0, bufLen.Length)
            stLocal.WriteTo(mem)
        End Using
    End Sub

    ''' <summary>
    ''' Set after the first Dispose, so later calls release nothing.
    ''' </summary>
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
