' Defines the text annotation item, which holds the string and its font, color and alignment. The
' constructor sets ItemType to Text so that PDFSharpUtil's Select Case routes the item to its text
' branches. CopyCustomItem copies only the text settings, and GetOffsetPosLifeSize scales an
' offset by a ratio.
Imports System.Drawing.Drawing2D

''' <summary>
''' PDFSharpUtil maps these values to XFontStyleEx or FontStyle, combining Bold and Italic for
''' BoldItalic.
''' </summary>
Public Enum EnumFontStyle As Integer
    Normal
    Bold
    Italic
    BoldItalic
End Enum

Public Class TextItemData
    Inherits ItemData

    Public Text As String = ""
    Public FontFamily As String = ""
    ''' <summary>
    ''' Treated as a point size: XFont uses it directly, and the image path multiplies it by the
    ''' resolution ratios.
    ''' </summary>
    Public FontSize As Single = 0.0F
    Public FontStyle As EnumFontStyle = EnumFontStyle.Normal
    Public UnderLine As Boolean = False
    Public TextColor As System.Drawing.Color = System.Drawing.Color.Black
    Public TextAlign As EnumTextAlign = EnumTextAlign.Left

    Public Sub New()
        ItemType = EnumItemType.Text
    End Sub

    ''' <summary>
    ''' Divides each coordinate by dblR, with CInt rounding a .5 to even. For example, (150, 75)
    ''' with dblR 1.5 gives (100, 50).
    ''' </summary>
    Protected Overrides Function GetOffsetPosLifeSize(x As Integer, y As Integer, dblR As Double) As Point
        Dim xx As Integer = CInt(x / dblR)
        Dim yy As Integer = CInt(y / dblR)
        Return New Point(xx, yy)
    End Function

    ''' <summary>
    ''' Only the text-specific fields are copied; position and size are left at the values of a new
    ''' TextItemData.
    ''' </summary>
    Public Overrides Function CopyCustomItem() As ItemData
        Return New TextItemData With {.Text = Me.Text, .FontFamily = Me.FontFamily, .FontSize = Me.FontSize,
            .FontStyle = Me.FontStyle, .UnderLine = Me.UnderLine, .TextColor = Me.TextColor, .TextAlign = Me.TextAlign}
    End Function
End Class
