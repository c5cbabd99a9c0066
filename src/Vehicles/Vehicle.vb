' Places a red 15 by 5 block at its row and column; rows are 31 apart, so row 2 starts at Y 62.
Namespace Vehicles
Public Class Vehicle
    Inherits Sprites2.ControlSprite
    Private Row, Col As Integer
    Private Shared colour As Color = Color.Red
    Public Sub New(ByVal _control As Control, ByVal rowNum As Integer, ByVal colNum As Integer)
        MyBase.New(_control)
        Me.Row = rowNum : Me.Col = colNum
        Position.X = Me.Col * 15
        Position.Y = Me.Row * 5 + Me.Row * 26
        _control.BackColor = colour
        _control.Width = 15
        _control.Height = 5

        SyncSizeFromControl()
    End Sub

    Public Sub MoveVertically()
        ' Even rows drop 10 at column 0 down to 5.25 at column 19; odd rows drop 0 to 4.75,
        ' sloping the other way.
        If Row Mod 2 = 0 Then
            Position.Y += CSng(10 - (Me.Col / 4))
        Else
            Position.Y += CSng(Me.Col / 4)
        End If
    End Sub
End Class
End Namespace
