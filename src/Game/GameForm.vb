Imports Barriers
Imports Vehicles
Imports Backgrounds

Namespace Game
Public Class GameForm
    Private clock As Stopwatch = New Stopwatch()
    Private last As Double
    Private dt_remainder As Double
    Private frameCount As Int64
    Private player As PlatformGame.Player
    Private anim As BackgroundSprite

    ''' <summary>
    ''' Holds 7 rows of 20 blocks, indices 0 to 139; the block for row r and column c is at (r - 1)
    ''' * 20 + c.
    ''' </summary>
    Private blocks(140) As Vehicle
    Private ladders(18) As Barrier
    Private barrels(100) As Sprites.Player
    Private numBlocks, nextBarrel, numBarrels As Integer
    Sub New()
        InitializeComponent()
        anim = New BackgroundSprite(dkPBox)

        player = New PlatformGame.Player(pBoxSprite, ClientSize.Width, ClientSize.Height)

        For row As Integer = 1 To 7
            For col As Integer = 0 To 19
                Dim b As New PictureBox
                Me.Controls.Add(b)
                blocks(numBlocks) = New Vehicle(b, row, col)
                numBlocks += 1
            Next
        Next


        last = 0
        ' Barrels spawn each time this passes 10 seconds; starting at 6 makes the first barrel appear
        ' after about 4 seconds.
        dt_remainder = 6

    End Sub

    Private Sub StartGame()
        ' Queues the first Paint, which keeps invalidating itself and so acts as the game loop.
        Me.Invalidate()
        numBlocks = 0
        For i As Integer = 1 To 7
            anim.Advance()
            For a As Integer = 0 To 19
                blocks(a + (i - 1) * 20).MoveVertically()
                blocks(a + (i - 1) * 20).Tick()
            Next
        Next
        SpawnLadders()
        player.SetObstacles(ladders)
        player.SetPlatforms(blocks)
        clock.Start()
    End Sub
    Private Sub SpawnLadders()
        ' numBlocks is reused here as the next free index into ladders.
        numBlocks = 0
        Dim rnd As New Random
        Dim broken As Integer
        Dim col1, col2, col3 As Integer
        Dim x1, x2, x3 As Integer 'horizontal position of each ladder
        Dim top1, top2, top3 As Single
        Dim height1, height2, height3 As Single
        For row As Integer = 1 To 7
            ' Random.Next excludes its upper bound, so broken is 1 to 3 and picks which barrier in
            ' the row is broken; in even rows a broken of 2 breaks none.
            broken = rnd.Next(1, 4)
            ' The column ranges 1-3, 4-6 and 7-9 never overlap, so a row's barriers never share a
            ' column; e.g. column 8 gives x = 200.
            col1 = rnd.Next(1, 4)
            col3 = rnd.Next(7, 10)
            col2 = rnd.Next(4, 7)
            top1 = blocks((row - 1) * 20 + col1).Position.Y
            top2 = blocks((row - 1) * 20 + col2).Position.Y
            top3 = blocks((row - 1) * 20 + col3).Position.Y
            x1 = col1 * 25
            x2 = col2 * 25
            x3 = col3 * 25
            Dim pbox1, pbox2, pbox3 As PictureBox
            pbox1 = New PictureBox : pbox2 = New PictureBox : pbox3 = New PictureBox
            Me.Controls.Add(pbox1)
            Me.Controls.Add(pbox2)
            Me.Controls.Add(pbox3)
            ' Row 7 has no row below it in blocks, so its barriers reach down to the bottom of the
            ' form instead.
            If row = 7 Then 'Puts the ladders right below the last row
                height1 = Me.ClientSize.Height - top1
                height2 = Me.ClientSize.Height - top2
                height3 = Me.ClientSize.Height - top3
            Else
                ' Height is the gap to the same column in the next row plus one block height.
                height1 = (blocks(row * 20 + col1).Position.Y - top1) + blocks((row - 1) * 20 + col1).Size.Height
                height2 = (blocks(row * 20 + col2).Position.Y - top2) + blocks((row - 1) * 20 + col2).Size.Height
                height3 = (blocks(row * 20 + col3).Position.Y - top3) + blocks((row - 1) * 20 + col3).Size.Height
            End If
            ' Odd rows get three barriers and even rows two: 12 + 6 = 18, filling ladders(0) to
            ' ladders(17).
            If row Mod 2 = 0 Then
                ladders(numBlocks) = New Barrier(pbox1, height1, x1, top1, broken = 1)
                ladders(numBlocks).Tick()
                numBlocks += 1
                ladders(numBlocks) = New Barrier(pbox3, height3, x3, top3, broken = 3)
                ladders(numBlocks).Tick()
                numBlocks += 1
            Else
                ladders(numBlocks) = New Barrier(pbox1, height1, x1, top1, broken = 1)
                ladders(numBlocks).Tick()
                numBlocks += 1
                ladders(numBlocks) = New Barrier(pbox2, height2, x2, top2, broken = 2)
                ladders(numBlocks).Tick()
                numBlocks += 1
                ladders(numBlocks) = New Barrier(pbox3, height3, x3, top3, broken = 3)
                ladders(numBlocks).Tick()
                numBlocks += 1
            End If
        Next
    End Sub
    Private Sub GameForm_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' A message box runs its own message loop, which may paint the form again: that paint
        ' must not run a frame and show a second message box.
        Static painting As Boolean
        If painting Then Return
        painting = True
        ' elapsed is total seconds since the clock started; dt is the seconds since the previous
        ' frame.
        Dim elapsed As Double = clock.ElapsedMilliseconds / 1000
        Dim dt As Double = elapsed - last

        ' The message box blocks until it is dismissed, and then the application restarts.
        If player.IsInGoalZone() Then
            MessageBox.Show("Congratulations! You won in " & elapsed & " seconds!")
            Application.Exit()
            Application.Restart()
        End If
        last = elapsed

        dt_remainder += dt

        If dt_remainder > 10 Then
            SpawnBarrel()
            ' Subtracting rather than resetting carries the leftover time into the next interval.
            dt_remainder -= 10

        End If

        frameCount += 1

        Me.player.Move(elapsed, dt)
        Me.player.Tick()

        For i As Integer = 0 To numBarrels - 1
            barrels(i).Move(elapsed, dt)
            barrels(i).Tick()
        Next
        painting = False
        Me.Invalidate()
    End Sub

    Private Sub SpawnBarrel()
        Dim pbox As New PictureBox
        Me.Controls.Add(pbox)
        ' barrels has slots 0 to 100; once all are used, the oldest barrel, long out of play,
        ' gives up its slot.
        If nextBarrel = barrels.Length Then nextBarrel = 0
        barrels(nextBarrel) = New Sprites.Player(pbox, ClientSize.Width, ClientSize.Height, ladders, player)
        barrels(nextBarrel).Tick()
        nextBarrel += 1
        If numBarrels < barrels.Length Then numBarrels += 1
    End Sub
    Private Sub GameForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        player.HandleKeyDown(e.KeyCode)

    End Sub

    Private Sub GameForm_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        player.HandleKeyUp(e.KeyCode)

    End Sub

    Private Sub GameForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub GameForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        anim.Tick()
        StartGame()
    End Sub
End Class
End Namespace
