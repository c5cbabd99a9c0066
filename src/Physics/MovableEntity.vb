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
    Public Sub New(ByVal xx As Single, ByVal yy As Single, ByVal ww As Single, ByVal hh As Single)
        Position.X = xx
        Position.Y = yy
        Size.Width = ww
        Size.Height = hh

    End Sub

    ''' <summary>
    ''' DN scales the velocity, so a Velocity.X of 50 with DN 0.02 moves 1 unit; CH is not used
    ''' here.
    ''' </summary>
    Public Overridable Sub Move(ByVal CH As Double, ByVal DN As Double)
        Position.X += Velocity.X * CSng(DN)
        Position.Y += Velocity.Y * CSng(DN)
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
