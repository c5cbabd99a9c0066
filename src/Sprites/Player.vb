Imports Barriers

Namespace Sprites
Public Class Player
    Inherits Sprites2.ControlSprite
    Public BoundaryWidth As Single
    Public MinX As Single = 0
    Public BoundaryHeight As Single
    Private GRAVITY As Integer = 1
    Private onGround As Boolean = False
    Public Respawned As Object = False
    Private JumpCount As Integer = 1
    Private gameCh As PlatformGame.Player

    Private es As Barrier() = New Barrier(18) {}
    Private Shared PlayerColor As Color = Color.Black

    Public Sub New(PicBox As Control, ByVal rigthX As Single, ByVal bottomY As Single, ByVal es As Barrier(), ByRef gameCh As PlatformGame.Player)
        MyBase.New(PicBox)
        PicBox.Height = 5
        PicBox.Width = 5
        SyncSizeFromControl()
        PicBox.BackColor = PlayerColor
        Me.BoundaryWidth = rigthX
        Me.BoundaryHeight = bottomY
        Me.es = es
        Position.X = 80
        Position.Y = 30
        Me.gameCh = gameCh
    End Sub

    Public Overrides Sub Move(dx As Double, dy As Double)
        ' The velocity for this step is set here, before the base move applies it.
        CheckGroundEs()
        MyBase.Move(dx, dy)
        If Position.X < MinX Then
            Position.X = MinX
        End If
        If Position.X > BoundaryWidth - 5 Then
            Position.X = BoundaryWidth - 5
        End If
        ' JumpCount starts at 1 and rises once per reversal, so this holds after seven reversals.
        If JumpCount = 8 Then
            Position.Y = BoundaryHeight - 5
            If Position.X = MinX Then
                Position.X = 80
                Position.Y = 30
                ' Zero gravity stops the roll from now on; the sprite is hidden and out of play, and
                ' JumpCount, still 8, keeps it on the bottom.
                GRAVITY = 0
                Respawned = True
                View.BackColor = Color.Empty
            End If
        End If
    End Sub

    Private Function IsAtFinishEs() As Boolean
        For i As Integer = 0 To 17
            If Position.X > es(i).Position.X + es(i).Size.Width Then Continue For
            If Position.X + Size.Width < es(i).Position.X Then Continue For
            ' Tests a point 2 pixels below the 5-pixel-high sprite's bottom edge.
            If Position.Y + 5 + 2 > es(i).Position.Y + es(i).Size.Height Then Continue For
            If Position.Y + 5 + 2 < es(i).Position.Y Then Continue For

            ' Only these seven barriers count as ground.
            If (i = 2 Or i = 3 Or i = 7) Or (i = 8 Or i = 12 Or i = 13 Or i = 17) Then
                es(i).Tick()
                onGround = True
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub CheckGroundEs()
        GameCharBed()
        Dim dx As Double = 0
        Dim dy As Double = 0
        ' Called for its side effect of setting onGround; the result is ignored.
        IsAtFinishEs()
        If Not onGround Then
            dy = dy + GRAVITY * 15
        ElseIf IsAtFinishEs() Then
            dx = dx + 15
        Else
            ' Off the foot of a ladder: flipping the sign rolls the sprite the other way.
            GRAVITY = GRAVITY * -1
            onGround = False
            JumpCount += 1
        End If
        ' dy, the roll whose sign GRAVITY sets, runs along a girder; dx takes the sprite down a
        ' ladder.
        Me.Velocity.Y = dx
        Me.Velocity.X = dy
    End Sub
    Private Sub GameCharBed()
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
