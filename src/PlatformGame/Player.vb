' Moves a 10-by-10 keyboard-driven sprite inside a bounded area. Key handlers only set held-key
' flags. Each Move call builds a fresh velocity from those flags and from barrier and platform
' contacts, lets the base class move the sprite, then clamps it inside the area. SetObstacles and
' SetPlatforms must be called before the first Move, because every update scans both arrays. The
' contact checks also call Tick on what they touch and can end a jump.
Namespace PlatformGame
    Public Class Player
        Inherits Sprites2.ControlSprite

        Private upKey As Keys
        Private downKey As Keys
        Private leftKey As Keys
        Private rightKey As Keys

        Private upPressed As Boolean
        Private downPressed As Boolean
        Private leftPressed As Boolean
        Private rightPressed As Boolean

        ''' <summary>
        ''' The scans read indices 0 to 17 and 0 to 139, so those entries must be non-null before
        ''' Move runs.
        ''' </summary>
        Private obstacles(18) As Barriers.Barrier
        Private platforms(140) As Vehicles.Vehicle

        Private speed = 7
        Private isJumping As Boolean
        Private jumpStartY As Single = 0

        Public WorldWidth As Single
        Public MinX As Single
        Public WorldHeight As Single
        Public MinY As Single
        Private Shared playerColor As Color = Color.DarkSlateBlue

        Public Sub New(ByVal viewControl As Control, ByVal areaWidth As Single, ByVal areaHeight As Single)
            MyBase.New(viewControl)

            viewControl.BackgroundImage = Resources.GameResources.GetMarioImage()
            WorldWidth = areaWidth
            WorldHeight = areaHeight
            MinX = 0
            MinY = 0

            MyBase.Position.X = 10
            ' This starts at the bottom edge; the first Move clamps Y to WorldHeight - 10, so 400
            ' becomes 390.
            MyBase.Position.Y = areaHeight
            viewControl.BackColor = playerColor
            viewControl.Width = 10
            viewControl.Height = 10

            ' The size is read again after the control shrank to 10 by 10, since the base
            ' constructor copied the earlier size.
            MyBase.SyncSizeFromControl()

            Me.upKey = Keys.Up
            Me.downKey = Keys.Down
            Me.leftKey = Keys.Left
            Me.rightKey = Keys.Right
        End Sub

        Public Overrides Sub Move(ByVal elapsed As Double, ByVal factor As Double)
            Me.UpdateVelocity()
            MyBase.Move(elapsed, factor)

            ' Clamping uses the fixed 10-unit size, so in a 500-wide area X stays between 0 and
            ' 490.
            If Me.Position.Y < MinY Then Me.Position.Y = MinY
            If Me.Position.Y > WorldHeight - 10 Then Me.Position.Y = WorldHeight - 10

            If Me.Position.X < MinX Then Me.Position.X = MinX
            If Me.Position.X > WorldWidth - 10 Then Me.Position.X = WorldWidth - 10
        End Sub

        ''' <summary>
        ''' This keeps the caller's array reference, so later changes to its elements reach the
        ''' contact scans.
        ''' </summary>
        Public Sub SetObstacles(ByRef barriers() As Barriers.Barrier)
            Me.obstacles = barriers
        End Sub

        Public Function IsInGoalZone() As Boolean
            ' The goal is the top strip left of the midline: in a 500-wide area, X 240 with Y 20
            ' qualifies, but X 250 does not.
            If Me.Position.Y < 30 And Me.Position.X < Me.WorldWidth / 2 Then Return True Else Return False
        End Function

        Private Sub UpdateVelocity()
            Dim vertical As Double = 0
            Dim horizontal As Double = 0

            ' Gravity of 20 applies here. And does not short-circuit, so TouchesBarrier and
            ' GetGroundY run, and Tick what they hit, on every update. With no platform
            ' underneath, GetGroundY returns the sprite's own Y, so the last test passes.
            If Not Me.TouchesBarrier() And Not Me.isJumping And Not Me.Position.Y < GetGroundY() Then vertical += 20

            ' Else binds to the inner If: while above jumpStartY the sprite is pulled down by 10,
            ' and reaching it ends the jump.
            If isJumping Then If Me.Position.Y >= jumpStartY Then Me.isJumping = False Else vertical += 10
            ' Up climbs at 40 against a barrier; otherwise it starts a jump only when none is
            ' running.
            If Me.upPressed Then If Me.TouchesBarrier() Then vertical -= 40 Else If Not isJumping Then Me.StartJump()
            If Me.downPressed Then If Me.IsAboveBarrier() Then vertical += 40
            ' Holding left and right together cancels to zero.
            If Me.leftPressed Then horizontal += -40
            If Me.rightPressed Then horizontal += 40

            Me.Velocity.Y = vertical  ' Verlocidad en el eje y = velocidad vertical
            Me.Velocity.X = horizontal ' Velocidad en el eje x = horizontal
        End Sub

        Private Sub StartJump()
            Me.jumpStartY = Me.Position.Y
            ' The instant 8-unit lift puts Y above jumpStartY, which keeps the jump alive in
            ' UpdateVelocity.
            Me.Position.Y = Me.Position.Y - 8
            Me.isJumping = True
        End Sub

        Private Sub ContinueJump()
            If Me.Position.Y >= jumpStartY Then Me.isJumping = False Else Velocity.Y = 40
        End Sub

        Private Function TouchesBarrier() As Boolean
            Dim index As Integer

            For index = 0 To 17
                ' Edges count as touching. A broken barrier is ignored, and any other barrier
                ' ends a jump as a side effect.
                If Not Me.Position.X > obstacles(index).Position.X + obstacles(index).Size.Width AndAlso Not Me.Position.X + Me.Size.Width < obstacles(index).Position.X AndAlso Not Me.Position.Y > obstacles(index).Position.Y + obstacles(index).Size.Height AndAlso Not Me.Position.Y + Me.Size.Height < obstacles(index).Position.Y Then
                    obstacles(index).Tick()
                    If Not obstacles(index).IsBroken() Then Me.isJumping = False : Return True
                End If
            Next

            Return False
        End Function

        Private Function IsAboveBarrier() As Boolean
            Dim index As Integer

            For index = 0 To 17
                If Not Me.Position.X > obstacles(index).Position.X + obstacles(index).Size.Width AndAlso Not Me.Position.X + Me.Size.Width < obstacles(index).Position.X Then
                    ' The probe point is 12 below the sprite's top, its height of 10 plus 2. With
                    ' a barrier at Y 100 of height 20 and the sprite at 90, the probe is 102,
                    ' inside 100 to 120.
                    If Not Me.Position.Y + 10 + 2 > obstacles(index).Position.Y + obstacles(index).Size.Height AndAlso Not Me.Position.Y + 10 + 2 < obstacles(index).Position.Y Then
                        obstacles(index).Tick()
                        Return True
                    End If
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Movement from held keys is applied on the next Move.
        ''' </summary>
        Public Sub HandleKeyDown(ByVal key As Keys)
            If key = Me.upKey Then Me.upPressed = True
            If key = Me.downKey Then Me.downPressed = True
            If key = Me.leftKey Then Me.leftPressed = True
            If key = Me.rightKey Then Me.rightPressed = True
        End Sub
        Public Sub HandleKeyUp(ByVal key As Keys)
            If key = Me.upKey Then Me.upPressed = False
            If key = Me.downKey Then Me.downPressed = False
            If key = Me.leftKey Then Me.leftPressed = False
            If key = Me.rightKey Then Me.rightPressed = False
        End Sub

        Public Sub SetPlatforms(ByRef vehicles() As Vehicles.Vehicle)
            Me.platforms = vehicles
        End Sub

        Private Function GetGroundY() As Single
            Dim index As Integer

            ' It returns the first overlapping platform whose top is at or below the sprite and
            ' ticks it; otherwise it returns the sprite's own Y.
            For index = 0 To 139
                If Me.Position.Y <= platforms(index).Position.Y Then
                    If Not Me.Position.X > platforms(index).Position.X + platforms(index).Size.Width AndAlso Not Me.Position.X + Me.Size.Width < platforms(index).Position.X Then
                        If Not Me.Position.Y > platforms(index).Position.Y + platforms(index).Size.Height Then
                            If Not Me.Position.Y + (Me.Size.Height) < platforms(index).Position.Y Then
                                platforms(index).Tick()
                                Return platforms(index).Position.Y
                            End If
                        End If
                    End If
                Else
                    ' The 19 plus the loop step skips 20 entries, for example from index 5 to
                    ' index 25.
                    index += 19
                End If
            Next

            Return Me.Position.Y
        End Function
    End Class
End Namespace
