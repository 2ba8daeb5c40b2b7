' Supplies PDFsharp with font data for two family names backed by TrueType files embedded as
' assembly resources, and passes other families to the platform resolver. ResolveTypeface returns
' a mapped family name unchanged as the face name, so GetFont later receives that same key and
' finds its resource in the shared dictionary.
Imports System.IO
Imports System.Reflection
Imports PdfSharp.Fonts

Public Class FontResolver
    Implements IFontResolver

    ''' <summary>
    ''' Keys serve as both family names and face names; values are manifest resource names.
    ''' </summary>
    Dim dicFont As Dictionary(Of String, String)

    Public Sub New()
        dicFont = New Dictionary(Of String, String)
        dicFont.Add("IPAexゴシック", "zennetro.tools.PDFChocottoAddition.ipaexg.ttf")
        dicFont.Add("IPAex明朝", "zennetro.tools.PDFChocottoAddition.ipaexm.ttf")
    End Sub

    Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        If dicFont.ContainsKey(familyName) Then
            'FontResolverInfo(string familyName, bool bold, bool italic)
            Return New FontResolverInfo(familyName, isBold, isItalic)
        Else
            Return PlatformFontResolver.ResolveTypeface(familyName, isBold, isItalic)
        End If
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        If dicFont.ContainsKey(faceName) Then
            Dim resName As String = dicFont.Item(faceName)
            ' Bold and italic do not choose different files, so every style of a family loads the
            ' same data.
            Return loadFontData(resName)
        End If
        Return Nothing
    End Function

    Private Function loadFontData(resName As String) As Byte()
        Dim assembly As Assembly = Assembly.GetExecutingAssembly()
        Dim data As Byte() = Nothing
        Using stream As Stream = assembly.GetManifestResourceStream(resName)
            ' Read the stream into a byte array without using a memory stream
            data = New Byte(CInt(stream.Length - 1)) {}
            stream.Read(data, 0, data.Length)
        End Using
        Return data
    End Function

End Class
