' Stores the save-images-only flag and a display scale percentage, and reads and writes them as
' UTF-8 XML through XmlSerializer. ToResolution maps the scale to a resolution value.
Imports System.IO
Imports System.Xml.Serialization
Public Class InfoOperatingEnv
    Public IsSaveImgOnly As Boolean = False
    Public DisplayScale As Integer = 100

    ''' <summary>
    ''' Maps a scale percentage to a resolution; for example, 125 gives 110. Any percentage other
    ''' than 100, 125, 150 or 175 falls back to 96.
    ''' </summary>
    Public Function ToResolution() As Single
        Dim ret As Single = 96
        Select Case Me.DisplayScale
            Case 100
                ret = 96
            Case 125
                ret = 110
            Case 150
                ret = 134
            Case 175
                ret = 182
        End Select
        Return ret
    End Function

    Public Shared Function XmlDeserialize(xmlFile As String) As InfoOperatingEnv
        Dim ioe As InfoOperatingEnv = Nothing
        Dim xsIoe As New XmlSerializer(GetType(InfoOperatingEnv))
        Using sr As New StreamReader(xmlFile, System.Text.Encoding.UTF8)
            ioe = CType(xsIoe.Deserialize(sr), InfoOperatingEnv)
        End Using
        Return ioe
    End Function

    Public Shared Sub XmlSerialize(xmlFile As String, data As InfoOperatingEnv)
        Dim xsIoe As New XmlSerializer(GetType(InfoOperatingEnv))
        ' Passing False overwrites any existing file instead of appending to it.
        Using sw As New StreamWriter(xmlFile, False, System.Text.Encoding.UTF8)
            xsIoe.Serialize(sw, data)
            sw.Flush()
        End Using
    End Sub

End Class
