' Stand-in for the Windows PDF renderer (Windows.Data.Pdf and the WinRT stream types), a Windows
' host API that Mono lacks. Only the members the program calls are here. The work is handed to
' poppler-utils: pdfinfo gives the page count and sizes, pdftoppm renders a page to PNG.
Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading.Tasks

Namespace Windows.Foundation
    Public Structure Size
        Public Width As Double
        Public Height As Double
    End Structure
End Namespace

Namespace Windows.Storage.Streams
    Public Interface IRandomAccessStream
        Inherits IDisposable
        Function FlushAsync() As Task(Of Boolean)
    End Interface

    ''' <summary>Wraps a .NET stream, as the real stream extensions do.</summary>
    Friend Class StreamWrapper
        Implements IRandomAccessStream
        Friend ReadOnly Inner As Stream
        Friend Sub New(inner As Stream)
            Me.Inner = inner
        End Sub
        Public Function FlushAsync() As Task(Of Boolean) Implements IRandomAccessStream.FlushAsync
            Inner.Flush()
            Return Task.FromResult(True)
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace System.IO
    Public Module WindowsRuntimeStreamExtensions
        <Runtime.CompilerServices.Extension>
        Public Function AsRandomAccessStream(stream As Stream) As Global.Windows.Storage.Streams.IRandomAccessStream
            Return New Global.Windows.Storage.Streams.StreamWrapper(stream)
        End Function

        ''' <summary>The wrapped stream, from its start.</summary>
        <Runtime.CompilerServices.Extension>
        Public Function AsStreamForRead(ras As Global.Windows.Storage.Streams.IRandomAccessStream) As Stream
            Dim inner As Stream = CType(ras, Global.Windows.Storage.Streams.StreamWrapper).Inner
            inner.Position = 0
            Return inner
        End Function
    End Module
End Namespace

Namespace Windows.Data.Pdf
    Public Class PdfPageRenderOptions
        Public Property IsIgnoringHighContrast As Boolean
        Public Property DestinationWidth As UInteger
        Public Property DestinationHeight As UInteger
    End Class

    Public Class PdfDocument
        Private ReadOnly _file As String
        Private ReadOnly _password As String
        Private ReadOnly _sizes As New List(Of Windows.Foundation.Size)
        Private ReadOnly _turned As New List(Of Boolean)

        Private Sub New(file As String, password As String)
            _file = file
            _password = password
        End Sub

        Public ReadOnly Property PageCount As UInteger
            Get
                Return CUInt(_sizes.Count)
            End Get
        End Property

        ''' <summary>Reads the whole stream; a wrong or missing password throws.</summary>
        Public Shared Function LoadFromStreamAsync(stream As Global.Windows.Storage.Streams.IRandomAccessStream, password As String) As Task(Of PdfDocument)
            ' The document is read, pdfinfo is run and the task comes back already finished, all
            ' on the calling thread, whereas Windows loads a PDF document asynchronously.
            Dim file As String = Path.GetTempFileName()
            Dim inner As Stream = CType(stream, Windows.Storage.Streams.StreamWrapper).Inner
            Using fs As New FileStream(file, FileMode.Create)
                inner.CopyTo(fs)
            End Using
            Dim doc As New PdfDocument(file, password)
            Dim info As String = Encoding.ASCII.GetString(doc.RunPoppler("pdfinfo", "-f 1 -l 100000"))
            Dim sizes As MatchCollection = Regex.Matches(info, "^Page\s+\d+\s+size:\s+([\d.]+) x ([\d.]+)", RegexOptions.Multiline)
            Dim rots As MatchCollection = Regex.Matches(info, "^Page\s+\d+\s+rot:\s+(\d+)", RegexOptions.Multiline)
            For i As Integer = 0 To sizes.Count - 1
                Dim w As Double = Double.Parse(sizes(i).Groups(1).Value, Globalization.CultureInfo.InvariantCulture) * 96 / 72
                Dim h As Double = Double.Parse(sizes(i).Groups(2).Value, Globalization.CultureInfo.InvariantCulture) * 96 / 72
                ' A page turned by 90 or 270 is shown, and so measured, on its side.
                doc._turned.Add(i < rots.Count AndAlso (CInt(rots(i).Groups(1).Value) Mod 180) = 90)
                If doc._turned(i) Then
                    doc._sizes.Add(New Windows.Foundation.Size With {.Width = h, .Height = w})
                Else
                    doc._sizes.Add(New Windows.Foundation.Size With {.Width = w, .Height = h})
                End If
            Next
            Return Task.FromResult(doc)
        End Function

        Public Function GetPage(index As UInteger) As PdfPage
            Return New PdfPage(Me, CInt(index), _sizes(CInt(index)), _turned(CInt(index)))
        End Function

        Friend Function RunPoppler(tool As String, args As String) As Byte()
            If Not String.IsNullOrEmpty(_password) Then
                args &= " -upw """ & _password.Replace("""", "\""") & """"
            End If
            Dim psi As New ProcessStartInfo(tool, args & " """ & _file & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True
            Using p As Process = Process.Start(psi)
                Dim errTask As Task(Of String) = p.StandardError.ReadToEndAsync()
                Dim ms As New MemoryStream()
                p.StandardOutput.BaseStream.CopyTo(ms)
                p.WaitForExit()
                If p.ExitCode <> 0 Then
                    Throw New Exception(tool & ": " & errTask.Result.Trim())
                End If
                Return ms.ToArray()
            End Using
        End Function

        Protected Overrides Sub Finalize()
            Try
                File.Delete(_file)
            Catch
            End Try
            MyBase.Finalize()
        End Sub
    End Class

    Public Class PdfPage
        Implements IDisposable
        Private ReadOnly _doc As PdfDocument
        Private ReadOnly _index As Integer
        Private ReadOnly _turned As Boolean
        Public ReadOnly Property Size As Windows.Foundation.Size

        Friend Sub New(doc As PdfDocument, index As Integer, size As Windows.Foundation.Size, turned As Boolean)
            _doc = doc
            _index = index
            _turned = turned
            Me.Size = size
        End Sub

        ''' <summary>Writes the page, upright as a viewer shows it, as PNG at the asked size.</summary>
        Public Function RenderToStreamAsync(stream As Global.Windows.Storage.Streams.IRandomAccessStream, options As PdfPageRenderOptions) As Task
            Dim n As Integer = _index + 1
            ' pdftoppm scales the page before turning it, so a page on its side swaps the sizes.
            Dim w As UInteger = If(_turned, options.DestinationHeight, options.DestinationWidth)
            Dim h As UInteger = If(_turned, options.DestinationWidth, options.DestinationHeight)
            ' The IsIgnoringHighContrast option is never read, so rendering is the same whatever
            ' it is set to; on Windows it decides whether the system's high-contrast settings
            ' apply to the page.
            Dim png As Byte() = _doc.RunPoppler("pdftoppm", String.Format("-png -f {0} -l {0} -scale-to-x {1} -scale-to-y {2}", n, w, h))
            CType(stream, Windows.Storage.Streams.StreamWrapper).Inner.Write(png, 0, png.Length)
            Return Task.FromResult(True)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
