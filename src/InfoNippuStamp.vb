' Holds a stamp definition and converts it to and from a binary record: a name, a resize flag,
' upper and lower text, a DateType value, an optional FixedDate, an image and an optional small
' image. The record order is name, Boolean byte, upper text, lower text, DateType as a bare Int32,
' fixed date, Bmp, SmallBmp. Each string or image carries an Int32 byte count in front. SaveMem
' also writes the record's total length ahead of the record; LoadMem does not read that prefix, so
' the caller positions the stream after it. LoadMem and SaveMem must keep this field order in
' step.
Imports System.Drawing
Imports System.IO

Public Class InfoNippuStamp
    Implements IDisposable
    Public StampName As String = ""
    Public Bmp As Bitmap = Nothing
    Public SmallBmp As Bitmap = Nothing

    Public UpperText As String = ""
    Public LowerText As String = ""
    Public DateType As EnumDateType = EnumDateType.System
    Public FixedDate As String = ""

    Public IsResize As Boolean = False
    ''' <summary>
    ''' Each counted field passes CheckLength before its buffer is allocated, so a corrupt count
    ''' throws InvalidDataException instead of sizing a buffer from bad data.
    ''' </summary>
    Public Sub LoadMem(mem As MemoryStream)
        Dim ic As New ImageConverter
        Dim bufLen(3) As Byte
        mem.Read(bufLen, 0, bufLen.Length)
        Dim len As Integer = BitConverter.ToInt32(bufLen, 0)
        CheckLength(mem, len)
        ' A count of zero gives Dim buf(-1), an empty array, so an empty name decodes as an empty
        ' string.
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
        Me.UpperText = System.Text.Encoding.UTF8.GetString(buf)
        ReDim bufLen(3)
        mem.Read(bufLen, 0, bufLen.Length)
        len = BitConverter.ToInt32(bufLen, 0)
        CheckLength(mem, len)
        ReDim buf(len - 1)
        mem.Read(buf, 0, buf.Length)
        Me.LowerText = System.Text.Encoding.UTF8.GetString(buf)
        ReDim bufLen(3)
        mem.Read(bufLen, 0, bufLen.Length)
        ' DateType has no count and no range check: the four bytes are cast to EnumDateType as
        ' they are, so an unknown number is kept as an undefined enum value.
        Me.DateType = CType(BitConverter.ToInt32(bufLen, 0), EnumDateType)
        ReDim bufLen(3)
        mem.Read(bufLen, 0, bufLen.Length)
        len = BitConverter.ToInt32(bufLen, 0)
        CheckLength(mem, len)
        ' Zero means SaveMem found FixedDate null or empty; the field then keeps its current value
        ' and is not reset.
        If len = 0 Then
            'nop
        Else
            ReDim buf(len - 1)
            mem.Read(buf, 0, buf.Length)
            Me.FixedDate = System.Text.Encoding.UTF8.GetString(buf)
        End If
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
        ' As with FixedDate, a zero count leaves SmallBmp untouched.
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

    ''' <summary>
    ''' Builds the record in a local stream first, so its final length is known before anything goes
    ''' to mem. mem then receives the Int32 length followed by the record bytes.
    ''' </summary>
    Public Sub SaveMem(ByRef mem As MemoryStream)
        Dim ic As New ImageConverter

        Using stLocal As New MemoryStream
            Dim buf As Byte() = System.Text.Encoding.UTF8.GetBytes(Me.StampName)
            Dim bufLen() As Byte = BitConverter.GetBytes(buf.Length)
            stLocal.Write(bufLen, 0, bufLen.Length)
            stLocal.Write(buf, 0, buf.Length)
            Dim bufValue() As Byte = BitConverter.GetBytes(Me.IsResize)
            stLocal.Write(bufValue, 0, bufValue.Length)

            Dim bufData() As Byte = System.Text.Encoding.UTF8.GetBytes(Me.UpperText)
            bufLen = BitConverter.GetBytes(bufData.Length)
            stLocal.Write(bufLen, 0, bufLen.Length)
            stLocal.Write(bufData, 0, bufData.Length)

            bufData = System.Text.Encoding.UTF8.GetBytes(Me.LowerText)
            bufLen = BitConverter.GetBytes(bufData.Length)
            stLocal.Write(bufLen, 0, bufLen.Length)
            stLocal.Write(bufData, 0, bufData.Length)

            ' Written as four bytes with no count, matching the bare four-byte read in LoadMem.
            bufValue = BitConverter.GetBytes(CInt(Me.DateType))
            stLocal.Write(bufValue, 0, bufValue.Length)

            ' Null and empty FixedDate both become a zero count, so after a reload FixedDate holds
            ' whatever value the loading object already had.
            If Not String.IsNullOrEmpty(Me.FixedDate) Then
                bufData = System.Text.Encoding.UTF8.GetBytes(Me.FixedDate)
                bufLen = BitConverter.GetBytes(bufData.Length)
                stLocal.Write(bufLen, 0, bufLen.Length)
                stLocal.Write(bufData, 0, bufData.Length)
            Else
                bufLen = BitConverter.GetBytes(0)
                stLocal.Write(bufLen, 0, bufLen.Length)
            End If

            bufData = CType(ic.ConvertTo(Bmp, GetType(Byte())), Byte())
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

            ' CInt throws OverflowException if the record grows past Int32.MaxValue bytes.
            bufLen = BitConverter.GetBytes(CInt(stLocal.Length))
            mem.Write(bufLen, 0, bufLen.Length)
            stLocal.WriteTo(mem)
        End Using
    End Sub

    ''' <summary>
    ''' Set after the first Dispose, so later calls skip releasing the bitmaps.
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
