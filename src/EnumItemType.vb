''' <summary>
''' Byte-backed. Values follow declaration order, so inserting a member renumbers the later ones.
''' </summary>
Public Enum EnumItemType As Byte
    ''' <summary>
    ''' 未実装
    ''' </summary>
    None
    ''' <summary>
    ''' 画像スタンプ
    ''' </summary>
    Stamp
    ''' <summary>
    ''' 文字列
    ''' </summary>
    Text

    Nippu
End Enum
