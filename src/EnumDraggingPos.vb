''' <summary>
''' Marks what a drag is acting on: None, Drag, LT, RT, LB or RB.
''' </summary>
Public Enum EnumDraggingPos As Integer
    None

    Drag
    LT
    RT
    LB
    RB
End Enum
