' Pairs an annotation type with an integer index, defaulting to None and 0.
Imports System.Drawing.Drawing2D

Public Class InfoSelectedItem
    Public AnnotationType As EnumAnnotationType = EnumAnnotationType.None
    Public Property Index As Integer = 0
End Class
