''' <summary>
''' Byte-backed. Values follow declaration order, so inserting a member renumbers the later ones.
''' </summary>
Public Enum EnumAnnotationType As Byte
    ''' <summary>
    ''' 未設定
    ''' </summary>
    None
    ''' <summary>
    ''' テキスト注釈
    ''' </summary>
    Text
    ''' <summary>
    ''' サンプル画像
    ''' </summary>
    Sample
    ''' <summary>
    ''' 日付印
    ''' </summary>
    Nippu
    ''' <summary>
    ''' カスタム画像
    ''' </summary>
    Custom
End Enum
