''' <summary>
''' Chooses whether a date stamp prints the current date or a stored fixed date.
''' </summary>
Public Enum EnumDateType As Integer
    System
    Fixed
End Enum
