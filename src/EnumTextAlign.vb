''' <summary>
''' Sets horizontal text alignment; PDFSharpUtil maps Center and Right and treats Left as the
''' default.
''' </summary>
Public Enum EnumTextAlign As Integer
    Left
    Center
    Right
End Enum
