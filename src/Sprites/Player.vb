Imports Barriers

Namespace Sprites
Public Class Player
    Inherits Sprites2.ControlSprite
    Public BoundaryWidth As Single
    Public MinX As Single = 0
    Public BoundaryHeight As Single
    Private RollDirection As Integer = 1
    Private onLadder As Boolean = False
    Public Respawned As Boolean = False
    Private TurnCount As Integer = 1
    Private gameCh As PlatformGame.Player

    Private ladders As Barrier() = New Barrier(18) {}
    Private Shared PlayerColor As Color = Color.Black

    Public Sub New(PicBox As Control, ByVal rightX As Single, ByVal bottomY As Single, ByVal ladders As Barrier(), ByRef gameCh As PlatformGame.Player)
        MyBase.New(PicBox)
        PicBox.Height = 5
        PicBox.Width = 5
        SyncSizeFromControl()
        PicBox.BackColor = PlayerColor
        Me.BoundaryWidth = rightX
        Me.BoundaryHeight = bottomY
        Me.ladders = ladders
        Position.X = 80
        Position.Y = 30
        Me.gameCh = gameCh
    End Sub

    Public Overrides Sub Move(elapsed As Double, factor As Double)
        ' The velocity for this step is set here, before the base move applies it.
        UpdateVelocity()
        MyBase.Move(elapsed, factor)
        If Position.X < MinX Then
            Position.X = MinX
        End If
        If Position.X > BoundaryWidth - 5 Then
            Position.X = BoundaryWidth - 5
        End If
        ' TurnCount starts at 1 and rises once per reversal, so this holds after seven reversals.
        If TurnCount = 8 Then
            Position.Y = BoundaryHeight - 5
            If Position.X = MinX Then
                Position.X = 80
                Position.Y = 30
                ' A RollDirection of 0 stops the roll from now on; the sprite is hidden and out of
                ' play, and TurnCount, still 8, keeps it on the bottom.
                RollDirection = 0
                Respawned = True
                View.BackColor = Color.Empty
            End If
        End If
    End Sub

    Private Function IsOnLadder() As Boolean
        For i As Integer = 0 To 17
            If Position.X > ladders(i).Position.X + ladders(i).Size.Width Then Continue For
            If Position.X + Size.Width < ladders(i).Position.X Then Continue For
            ' Tests a point 2 pixels below the 5-pixel-high sprite's bottom edge.
            If Position.Y + 5 + 2 > ladders(i).Position.Y + ladders(i).Size.Height Then Continue For
            If Position.Y + 5 + 2 < ladders(i).Position.Y Then Continue For

            ' Only these seven barriers count as ground.
            If (i = 2 Or i = 3 Or i = 7) Or (i = 8 Or i = 12 Or i = 13 Or i = 17) Then
                ladders(i).Tick()
                onLadder = True
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub UpdateVelocity()
        CheckTouchesPlayer()
        Dim descent As Double = 0
        Dim roll As Double = 0
        ' Called for its side effect of setting onLadder; the result is ignored.
        IsOnLadder()
        If Not onLadder Then
            roll = roll + RollDirection * 15
        ElseIf IsOnLadder() Then
            descent = descent + 15
        Else
            ' Off the foot of a ladder: flipping the sign rolls the sprite the other way.
            RollDirection = RollDirection * -1
            onLadder = False
            TurnCount += 1
        End If
        Me.Velocity.Y = descent
        Me.Velocity.X = roll
    End Sub
    Private Sub CheckTouchesPlayer()
        ' A hidden sprite is out of play.
        If Respawned Then Return
        ' Any gap on either axis means no contact with the player.
        If Position.X > gameCh.Position.X + gameCh.Size.Width Then Return
        If Position.X + Size.Width < gameCh.Position.X Then Return

        If Position.Y > gameCh.Position.Y + gameCh.Size.Height Then Return
        If Position.Y + Size.Height < gameCh.Position.Y Then Return

        MessageBox.Show("You have been killed. Better Luck Next Time!")
        Application.Exit()
        Application.Restart()
    End Sub
End Class
End Namespace
