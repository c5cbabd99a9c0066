' The play jobs, driven as GameForm drives them: keys through HandleKeyDown and HandleKeyUp, time
' through Move, on the player, barriers, blocks and barrels of a shown form.
Public Class PlayTests
    ' Barriers 15 to 17 stand in row 7 and reach the bottom; one of them is broken.
    Private Shared Function BottomLadder(form As Game.GameForm, broken As Boolean) As Barriers.Barrier
        Return Field(Of Barriers.Barrier())(form, "ladders").Skip(15).Take(3).First(Function(b) b.IsBroken() = broken)
    End Function

    Private Shared Function Hold(player As PlatformGame.Player, key As Keys, seconds As Double) As PointF
        player.HandleKeyDown(key)
        Steps(player, seconds)
        player.HandleKeyUp(key)
        Return player.Position
    End Function

    <Fact>
    Public Sub ArrowKeysWalkAt40PixelsASecond()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            player.Position = New PointF(100, player.WorldHeight - 10)
            Assert.Equal(140, Hold(player, Keys.Right, 1).X, 1)
            Assert.Equal(120, Hold(player, Keys.Left, 0.5).X, 1)
            Steps(player, 0.5)
            Assert.Equal(120, player.Position.X, 1)
        End Sub)
    End Sub

    <Fact>
    Public Sub WalkingStopsAtTheEdgesAndTheBottomHoldsThePlayer()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            player.Position = New PointF(10, player.WorldHeight - 10)
            Assert.Equal(New PointF(0, player.WorldHeight - 10), Hold(player, Keys.Left, 1))
            Assert.Equal(New PointF(player.WorldWidth - 10, player.WorldHeight - 10), Hold(player, Keys.Right, 10))
        End Sub)
    End Sub

    <Fact>
    Public Sub PlayerFallsOntoTheGirderBelowOrToTheBottom()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            ' Column 19 of row 2 lies under x = 290, and no ladder stands that far right.
            Dim girder = Field(Of Vehicles.Vehicle())(form, "blocks")(20 + 19).Position.Y
            player.Position = New PointF(290, 40)
            Steps(player, 2)
            Assert.InRange(player.Position.Y, girder - 10, girder - 0.01F)
            ' Right of the last column there are no girders.
            player.Position = New PointF(player.WorldWidth - 10, 40)
            Steps(player, 13)
            Assert.Equal(player.WorldHeight - 10, player.Position.Y)
        End Sub)
    End Sub

    <Fact>
    Public Sub UpClimbsALadderAndDownGoesBack()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            Dim bottom = player.WorldHeight - 10
            player.Position = New PointF(BottomLadder(form, False).Position.X + 2, bottom)
            Assert.Equal(bottom - 20, Hold(player, Keys.Up, 0.5).Y, 1)
            ' Down stops once the feet are 2 pixels above the ladder's foot.
            Assert.InRange(Hold(player, Keys.Down, 0.5).Y, bottom - 2, bottom)
        End Sub)
    End Sub

    <Fact>
    Public Sub BrokenLadderOnlyJumps()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            Dim bottom = player.WorldHeight - 10
            player.Position = New PointF(BottomLadder(form, True).Position.X + 2, bottom)
            Assert.InRange(Hold(player, Keys.Up, 0.5).Y, bottom - 8, bottom)
        End Sub)
    End Sub

    <Fact>
    Public Sub UpAwayFromALadderJumpsAndLandsWhereItStarted()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            player.Position = New PointF(290, 40)
            Steps(player, 2)
            Dim standing = player.Position.Y
            Assert.Equal(standing - 8, Hold(player, Keys.Up, 0.02).Y, 1)
            Steps(player, 1.5)
            Assert.Equal(standing, player.Position.Y, 1)
        End Sub)
    End Sub

    <Fact>
    Public Sub ClimbingIntoTheTopLeftWins()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            ' Barriers 0 and 1 stand in row 1 in the left half; one at least is whole.
            Dim ladder = Field(Of Barriers.Barrier())(form, "ladders").Take(2).First(Function(b) Not b.IsBroken())
            player.Position = New PointF(ladder.Position.X + 2, ladder.Position.Y + ladder.Size.Height - 12)
            Assert.False(player.IsInGoalZone())
            player.HandleKeyDown(Keys.Up)
            Steps(player, 2)
            player.HandleKeyUp(Keys.Up)
            Dim won = player.IsInGoalZone()
            ' Out of the zone again before the form paints, which would show the message box.
            player.Position = New PointF(10, player.WorldHeight - 10)
            Assert.True(won)
        End Sub)
    End Sub

    <Fact>
    Public Sub FirstBarrelComesAfterFourSecondsAndTurnsAtTheFootOfItsLaddersToTheLeftEdge()
        RunShown(Sub(form)
            Dim player = Field(Of PlatformGame.Player)(form, "player")
            Dim ladders = Field(Of Barriers.Barrier())(form, "ladders")
            Dim barrels = Field(Of Sprites.Player())(form, "barrels")
            Assert.NotNull(barrels(0))
            Assert.Null(barrels(1))
            Dim barrel = barrels(0)
            Assert.InRange(barrel.Position.X, 80, 100)
            Assert.Equal(30, barrel.Position.Y)
            ' The top-right corner is out of the barrel's way.
            player.Position = New PointF(player.WorldWidth - 10, 0)
            Dim turns As New List(Of PointF)
            Dim direction = 1
            Dim lowest As Single = 0
            For i = 1 To 20000
                barrel.Move(0, 0.02)
                lowest = Math.Max(lowest, barrel.Position.Y)
                If barrel.Velocity.X * direction < 0 Then
                    direction = -direction
                    turns.Add(barrel.Position)
                End If
                If barrel.Respawned Then Exit For
            Next
            Dim ground = {2, 3, 7, 8, 12, 13, 17}
            Assert.Equal(ground.Length, turns.Count)
            For k = 0 To ground.Length - 1
                Dim ladder = ladders(ground(k))
                ' The turn is seen after the frame's first step back, 0.3 pixels.
                Assert.InRange(turns(k).X, ladder.Position.X - 5.5F, ladder.Position.X + ladder.Size.Width + 0.5F)
                ' Its probe, 2 below its feet, has just left the ladder's foot; after the last turn
                ' the barrel stands on the bottom, 2 pixels lower.
                Assert.InRange(turns(k).Y + 7, ladder.Position.Y + ladder.Size.Height, ladder.Position.Y + ladder.Size.Height + 2)
            Next
            Assert.Equal(form.ClientSize.Height - 5, lowest)
            Assert.True(barrel.Respawned)
            Assert.NotEqual(Color.Black, barrel.View.BackColor)
            Assert.Equal(New PointF(80, 30), barrel.Position)
        End Sub, 4500)
    End Sub

    <Fact>
    Public Sub BarrelsKeepComingOnceTheirHundredAndOneSlotsAreUsed()
        RunShown(Sub(form)
            ' Time due for more than 101 barrels: each frame spawns one while over 10 seconds are due.
            GetType(Game.GameForm).GetField("dt_remainder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form, 1030.0)
            For i = 1 To 110
                form.Refresh()
            Next
            Assert.InRange(Field(Of Double)(form, "dt_remainder"), 0, 10)
            Assert.DoesNotContain(Nothing, Field(Of Sprites.Player())(form, "barrels"))
        End Sub)
    End Sub
End Class
