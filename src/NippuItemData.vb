' An image item that also carries a base bitmap, upper and lower text, a date kind and a fixed
' date. Its constructor tags it as EnumItemType.Nippu.
Imports System.Drawing
Public Class NippuItemData
    Inherits ImageItemData
    Public BaseBmp As Bitmap = Nothing
    Public UpperText As String = ""
    Public LowerText As String = ""
    Public DateKind As EnumDateType = EnumDateType.System
    Public FixedDate As String = ""

    Public Sub New()
        MyBase.New()
        Me.ItemType = EnumItemType.Nippu
    End Sub

    Public Overrides Function CopyCustomItem() As ItemData
        Dim newItem As New NippuItemData
        ' The base-class copy serves only as the source of the image fields. Those fields are
        ' moved onto a new NippuItemData, and both bitmaps are passed through
        ' SystemUtil.BitmapCopyNew.
        Dim impItem As ImageItemData = CType(MyBase.CopyCustomItem(), ImageItemData)
        newItem.Bmp = SystemUtil.BitmapCopyNew(impItem.Bmp)
        newItem.ResolutionX = impItem.ResolutionX
        newItem.ResolutionY = impItem.ResolutionY

        newItem.Width = impItem.Width
        newItem.Height = impItem.Height
        newItem.RateX = impItem.RateX
        newItem.RateY = impItem.RateY

        newItem.BaseBmp = SystemUtil.BitmapCopyNew(Me.BaseBmp)
        newItem.UpperText = Me.UpperText
        newItem.LowerText = Me.LowerText
        newItem.DateKind = Me.DateKind
        newItem.FixedDate = Me.FixedDate

        Return newItem
    End Function
End Class
