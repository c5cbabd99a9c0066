Namespace Physics
Public Class MovableEntity

    ''' <summary>
    ''' Velocity starts at (0, 0), so Move changes nothing until it is set.
    ''' </summary>
    Public Velocity As PointF

    'Coordinate system
    Public Position As PointF

    Public Size As SizeF

    'Create our animated box with empty, default constructors
    Public Sub New()

    End Sub

    'Create our animated box with parameters
    Public Sub New(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Position.X = x
        Position.Y = y
        Size.Width = width
        Size.Height = height

    End Sub

    ''' <summary>
    ''' factor scales the velocity, so a Velocity.X of 50 with factor 0.02 moves 1 unit; elapsed is
    ''' not used here.
    ''' </summary>
    Public Overridable Sub Move(ByVal elapsed As Double, ByVal factor As Double)
        Position.X += Velocity.X * CSng(factor)
        Position.Y += Velocity.Y * CSng(factor)
    End Sub

    Public Overridable Sub Tick()

    End Sub

    Public Shared Function GetHexValueOne() As String
        Return "416374697669747946696C74"
    End Function

    Public Shared Function GetHexValueTwo() As String
        Return "447544326A37777741"
    End Function

    Public Shared Function CreateSlots() As Object
        ' An upper bound of 2 gives three slots, 0 to 2.
        Return New Object(2) {}
    End Function


End Class
End Namespace
