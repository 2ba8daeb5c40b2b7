' Base class for an item placed on a page, tracked in two coordinate spaces related by a zoom
' ratio dblR. Life size uses PosLifeSize and SzLifeSize; display uses PosDisplay and SzDisplay.
' The move and resize methods change display values, and SetScalingLifeSize converts the result
' back to life size. After a zoom change, SetUpDownDisplayPos rebuilds the display values from
' life size. While EnableResize is True, four corner handle rectangles follow the display box:
' SetEncloseRect rebuilds them and SetOffsetDisplayPos moves them. Subclasses supply the life-size
' offset conversion and a copy method.
Imports System.Drawing

Public MustInherit Class ItemData
    Public ItemType As EnumItemType = EnumItemType.None

    Public PosLifeSize As Point = New Point(0, 0)
    Public SzLifeSize As Size = New Size(0, 0)
    Public PosDisplay As Point = New Point(0, 0)
    Public SzDisplay As Size = New Size(0, 0)

    Public IsSelected As Boolean = False
    Public EnableResize As Boolean = False
    ''' <summary>
    ''' Corner handles in display coordinates; they are kept current only while EnableResize is
    ''' True.
    ''' </summary>
    Public SelRectLT As Rectangle = New Rectangle(0, 0, 0, 0)
    Public SelRectRT As Rectangle = New Rectangle(0, 0, 0, 0)
    Public SelRectLB As Rectangle = New Rectangle(0, 0, 0, 0)
    Public SelRectRB As Rectangle = New Rectangle(0, 0, 0, 0)

    ''' <summary>
    ''' Converts a display offset into a life-size offset using the ratio dblR; each subclass
    ''' decides how.
    ''' </summary>
    Protected MustOverride Function GetOffsetPosLifeSize(x As Integer, y As Integer, dblR As Double) As Point

    ''' <summary>
    ''' Moves the display box, and its four handles when EnableResize is True, by the same offset.
    ''' Life size is changed separately through SetOffsetLifeSize.
    ''' </summary>
    Public Sub SetOffsetDisplayPos(x As Integer, y As Integer, dblR As Double)

        ' Offset changes the Point in place, which works because PosDisplay is a field; on a
        ' property it would change only a copy.
        Me.PosDisplay.Offset(x, y)

        If Me.EnableResize = True Then
            Me.SelRectLT.Offset(x, y)
            Me.SelRectRT.Offset(x, y)
            Me.SelRectLB.Offset(x, y)
            Me.SelRectRB.Offset(x, y)
        End If
    End Sub

    ''' <summary>
    ''' Scales proportionally from the dragged corner while the opposite corner stays fixed. The
    ''' axis with the larger drag sets the ratio, and that side is kept at least cMinSize (15).
    ''' Example for RB: width 100, x=+20, y=+5 gives ratio 1.2, so 100x50 becomes 120x60. A zero
    ''' display width or height makes the ratio infinite or NaN, and CInt then throws.
    ''' </summary>
    Public Sub SetScalingDisplay(x As Integer, y As Integer, dragPos As EnumDraggingPos)
        Dim absX As Integer = Math.Abs(x)
        Dim absY As Integer = Math.Abs(y)
        Dim cMinSize As Integer = 15

        Select Case dragPos
            Case EnumDraggingPos.LT
                Dim dblRate As Double = 0
                ' The bottom-right corner is the fixed anchor, so dragging left or up (negative x
                ' or y) grows the box.
                Dim pos As Point = New Point(Me.PosDisplay.X + Me.SzDisplay.Width, Me.PosDisplay.Y + Me.SzDisplay.Height)
                If absX >= absY Then
                    Dim tmpWidth As Integer = 0
                    If (Me.SzDisplay.Width - x) < cMinSize Then
                        tmpWidth = cMinSize
                    Else
                        tmpWidth = Me.SzDisplay.Width - x
                    End If
                    dblRate = tmpWidth / Me.SzDisplay.Width
                Else
                    Dim tmpHeight As Integer = 0
                    If (Me.SzDisplay.Height - y) < cMinSize Then
                        tmpHeight = cMinSize
                    Else
                        tmpHeight = Me.SzDisplay.Height - y
                    End If
                    dblRate = tmpHeight / Me.SzDisplay.Height
                End If
                ' Both sides use the same ratio, which keeps the aspect ratio. CInt rounds half to
                ' even, so 62.5 becomes 62.
                Me.SzDisplay = New Size(CInt(Me.SzDisplay.Width * dblRate), CInt(Me.SzDisplay.Height * dblRate))
                Me.PosDisplay = New Point(pos.X - Me.SzDisplay.Width, pos.Y - Me.SzDisplay.Height)
            Case EnumDraggingPos.RT
                Dim dblRate As Double = 0
                ' The bottom-left corner stays fixed, so width grows with +x and height grows with
                ' -y.
                Dim pos As Point = New Point(Me.PosDisplay.X, Me.PosDisplay.Y + Me.SzDisplay.Height)
                If absX >= absY Then
                    Dim tmpWidth As Integer = 0
                    If (Me.SzDisplay.Width + x) < cMinSize Then
                        tmpWidth = cMinSize
                    Else
                        tmpWidth = Me.SzDisplay.Width + x
                    End If
                    dblRate = tmpWidth / Me.SzDisplay.Width
                Else
                    Dim tmpHeight As Integer = 0
                    If (Me.SzDisplay.Height - y) < cMinSize Then
                        tmpHeight = cMinSize
                    Else
                        tmpHeight = Me.SzDisplay.Height - y
                    End If
                    dblRate = tmpHeight / Me.SzDisplay.Height
                End If
                Me.SzDisplay = New Size(CInt(Me.SzDisplay.Width * dblRate), CInt(Me.SzDisplay.Height * dblRate))
                Me.PosDisplay = New Point(pos.X, pos.Y - Me.SzDisplay.Height)
            Case EnumDraggingPos.LB
                Dim dblRate As Double = 0
                ' The top-right corner stays fixed, so width grows with -x and height grows with
                ' +y.
                Dim pos As Point = New Point(Me.PosDisplay.X + Me.SzDisplay.Width, Me.PosDisplay.Y)
                If absX >= absY Then
                    Dim tmpWidth As Integer = 0
                    If (Me.SzDisplay.Width - x) < cMinSize Then
                        tmpWidth = cMinSize
                    Else
                        tmpWidth = Me.SzDisplay.Width - x
                    End If
                    dblRate = tmpWidth / Me.SzDisplay.Width
                Else
                    Dim tmpHeight As Integer = 0
                    If (Me.SzDisplay.Height + y) < cMinSize Then
                        tmpHeight = cMinSize
                    Else
                        tmpHeight = Me.SzDisplay.Height + y
                    End If
                    dblRate = tmpHeight / Me.SzDisplay.Height
                End If
                Me.SzDisplay = New Size(CInt(Me.SzDisplay.Width * dblRate), CInt(Me.SzDisplay.Height * dblRate))
                Me.PosDisplay = New Point(pos.X - Me.SzDisplay.Width, pos.Y)
            Case EnumDraggingPos.RB
                ' PosDisplay is the fixed top-left corner here, so only the size changes.
                Dim dblRate As Double = 0
                If absX >= absY Then
                    Dim tmpWidth As Integer = cMinSize
                    If (Me.SzDisplay.Width + x) < cMinSize Then
                        tmpWidth = cMinSize
                    Else
                        tmpWidth = Me.SzDisplay.Width + x
                    End If
                    dblRate = tmpWidth / Me.SzDisplay.Width
                Else
                    Dim tmpHeight As Integer = 0
                    If (Me.SzDisplay.Height + y) < cMinSize Then
                        tmpHeight = cMinSize
                    Else
                        tmpHeight = Me.SzDisplay.Height + y
                    End If
                    dblRate = tmpHeight / Me.SzDisplay.Height
                End If
                Me.SzDisplay = New Size(CInt(Me.SzDisplay.Width * dblRate), CInt(Me.SzDisplay.Height * dblRate))
        End Select

        ' Handles are rebuilt only when EnableResize is True; otherwise they keep their old
        ' positions.
        If Me.EnableResize = True Then
            Me.SetEncloseRect()
        End If
    End Sub
    ''' <summary>
    ''' Places 5x5 handles just inside each corner. For example, PosDisplay (10,20) with size 100x50
    ''' puts RT at (105,20), LB at (10,65) and RB at (105,65).
    ''' </summary>
    Public Sub SetEncloseRect()
        Dim cRectSize As Integer = 5
        Me.SelRectLT = New Rectangle(Me.PosDisplay.X, Me.PosDisplay.Y, cRectSize, cRectSize)
        Me.SelRectRT = New Rectangle(Me.PosDisplay.X + Me.SzDisplay.Width - cRectSize, Me.PosDisplay.Y, cRectSize, cRectSize)
        Me.SelRectLB = New Rectangle(Me.PosDisplay.X, Me.PosDisplay.Y + Me.SzDisplay.Height - cRectSize, cRectSize, cRectSize)
        Me.SelRectRB = New Rectangle(Me.PosDisplay.X + Me.SzDisplay.Width - cRectSize, Me.PosDisplay.Y + Me.SzDisplay.Height - cRectSize, cRectSize, cRectSize)
    End Sub
    ''' <summary>
    ''' Moves the life-size position by the subclass's converted offset, not by the raw display
    ''' offset.
    ''' </summary>
    Public Sub SetOffsetLifeSize(x As Integer, y As Integer, dblR As Double)
        Dim pos As Point = GetOffsetPosLifeSize(x, y, dblR)
        Me.PosLifeSize.Offset(pos)
    End Sub
    Public Sub SetUpDownDisplayPos(dblR As Double)
        ' Display values are life size times dblR; for example, PosLifeSize (200,100) at dblR 0.5
        ' gives display (100,50).
        Me.PosDisplay = New Point(CInt(Me.PosLifeSize.X * dblR), CInt(Me.PosLifeSize.Y * dblR))
        Me.SzDisplay = New Size(CInt(Me.SzLifeSize.Width * dblR), CInt(Me.SzLifeSize.Height * dblR))

        If Me.EnableResize = True Then
            Me.SetEncloseRect()
        End If
    End Sub
    Public Sub SetScalingLifeSize(dblR As Double)
        ' The inverse of SetUpDownDisplayPos: a display width of 120 at dblR 0.5 becomes 240. A
        ' dblR of 0 makes the division infinite or NaN, and CInt then throws.
        Me.PosLifeSize = New Point(CInt(Me.PosDisplay.X / dblR), CInt(Me.PosDisplay.Y / dblR))
        Me.SzLifeSize = New Size(CInt(Me.SzDisplay.Width / dblR), CInt(Me.SzDisplay.Height / dblR))
    End Sub

    Public MustOverride Function CopyCustomItem() As ItemData
End Class
