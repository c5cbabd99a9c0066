Imports Sprites2
Imports Resources

Namespace Barriers
Public Class Barrier
    Inherits ControlSprite
    Private highlighted As Boolean
    Private pic As Control
    ''' <summary>
    ''' The width is fixed at 15 and h sets the height; vel decides whether the highlight image
    ''' replaces the ladder image.
    ''' </summary>
    Public Sub New(ByVal _control As Control, ByVal h As Int32, ByVal x As Int32, ByVal y As Int32, ByVal vel As Boolean)
        MyBase.New(_control)
        pic = _control
        pic.Height = h

        pic.Width = 15
        pic.BackgroundImage = GameResources.GetLadderImage()

        ' Runs after the height and width are set, so the sprite size matches the control.
        SyncSizeFromControl()
        highlighted = vel
        Position.X = x
        Position.Y = y
        ApplyHighlight()

    End Sub

    Public Function IsHighlighted() As Boolean
        Return highlighted
    End Function

    Public Sub ApplyHighlight()
        If highlighted Then
            pic.BackgroundImage = GameResources.GetLadderBrokenImage()
        End If
    End Sub

End Class
End Namespace
