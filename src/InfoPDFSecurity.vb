''' <summary>
''' Holds the user and owner passwords and eight permission flags, all empty or False by default,
''' with no behavior of its own.
''' </summary>
Public Class InfoPDFSecurity
    Public UserPassword As String = ""
    Public OwnerPassword As String = ""

    Public IsPrint As Boolean = False
    Public IsModifyDoc As Boolean = False
    Public IsExtractContent As Boolean = False
    Public IsAnnotation As Boolean = False
    Public IsForms As Boolean = False
    Public IsAccessibility As Boolean = False
    Public IsAssemble As Boolean = False
    Public IsFullQualityPrint As Boolean = False
End Class
