' Ties a movable entity to a WinForms control: the size is copied from the control, and Tick moves
' and repaints the control at the entity's position.
Namespace Sprites2
    Public Class ControlSprite
        Inherits Physics.MovableEntity

        Public View As Control

        Public Sub New(ByVal viewControl As Control)
            MyBase.New()
            Me.View = viewControl
            Me.SyncSizeFromControl()
        End Sub

        Public Overrides Sub Tick()
            ' Fix(x + 0.5) rounds non-negative coordinates, so 12.5 becomes 13.
            Me.View.Location = New Point(CInt(Fix(Me.Position.X + 0.5F)), CInt(Fix(Me.Position.Y + 0.5F)))
            Me.View.Refresh()
        End Sub

        Protected Sub SyncSizeFromControl()
            MyBase.Size.Height = Me.View.Height
            MyBase.Size.Width = Me.View.Width
        End Sub
    End Class
End Namespace
