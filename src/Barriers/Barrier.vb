Imports Sprites2
Imports Resources

Namespace Barriers
Public Class Barrier
    Inherits ControlSprite
    Private broken As Boolean
    Private pic As Control
    ''' <summary>
    ''' The width is fixed at 15 and h sets the height; a broken ladder shows the broken
    ''' ladder image in place of the ladder image.
    ''' </summary>
    Public Sub New(ByVal _control As Control, ByVal h As Int32, ByVal x As Int32, ByVal y As Int32, ByVal broken As Boolean)
        MyBase.New(_control)
        pic = _control
        pic.Height = h

        pic.Width = 15
        pic.BackgroundImage = GameResources.GetLadderImage()

        ' Runs after the height and width are set, so the sprite size matches the control.
        SyncSizeFromControl()
        Me.broken = broken
        Position.X = x
        Position.Y = y
        ShowBroken()

    End Sub

    Public Function IsBroken() As Boolean
        Return broken
    End Function

    Public Sub ShowBroken()
        If broken Then
            pic.BackgroundImage = GameResources.GetLadderBrokenImage()
        End If
    End Sub

End Class
End Namespace
