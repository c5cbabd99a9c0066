Imports Barriers
Imports Vehicles
Imports Backgrounds

Namespace Game
Public Class GameForm
    Private clock As Stopwatch = New Stopwatch()
    Private last As Double
    Private dt_remainder As Double
    Private _gsp As Int64
    Private _gameDataContainer As PlatformGame.Player
    Private anim As BackgroundSprite

    ''' <summary>
    ''' Holds 7 rows of 20 blocks, indices 0 to 139; the block for row r and column c is at (r - 1)
    ''' * 20 + c.
    ''' </summary>
    Private blocks(140) As Vehicle
    Private logs(18) As Barrier
    Private cars(100) As Sprites.Player
    Private numCars, numLogs, numCarTotal As Integer
    Sub New()
        InitializeComponent()
        anim = New BackgroundSprite(dkPBox)

        _gameDataContainer = New PlatformGame.Player(pBoxSprite, ClientSize.Width, ClientSize.Height)

        For row As Integer = 1 To 7
            For col As Integer = 0 To 19
                Dim b As New PictureBox
                Me.Controls.Add(b)
                blocks(numCars) = New Vehicle(b, row, col)
                numCars += 1
            Next
        Next


        last = 0
        ' Cars spawn each time this passes 10 seconds; starting at 6 makes the first car appear
        ' after about 4 seconds.
        dt_remainder = 6

    End Sub

    Private Sub StartGame()
        ' Queues the first Paint, which keeps invalidating itself and so acts as the game loop.
        Me.Invalidate()
        numCars = 0
        For i As Integer = 1 To 7
            anim.Advance()
            For a As Integer = 0 To 19
                blocks(a + (i - 1) * 20).MoveVertically()
                blocks(a + (i - 1) * 20).Tick()
            Next
        Next
        SpawnLogs()
        _gameDataContainer.SetObstacles(logs)
        _gameDataContainer.SetPlatforms(blocks)
        clock.Start()
    End Sub
    Private Sub SpawnLogs()
        ' numCars is reused here as the next free index into logs.
        numCars = 0
        Dim num As New Random
        Dim dir As Integer
        Dim rs1, rs2, rs3 As Integer
        Dim x1, x2, x3 As Integer 'horizontal position of each log
        Dim vh1, vh2, vh3 As Single
        Dim yh1, yh2, yh3 As Object
        For row As Integer = 1 To 7
            ' Random.Next excludes its upper bound, so dir is 1 to 3 and picks which barrier in
            ' the row is highlighted; in even rows a dir of 2 highlights none.
            dir = num.Next(1, 4)
            ' The column ranges 1-3, 4-6 and 7-9 never overlap, so a row's barriers never share a
            ' column; e.g. column 8 gives x = 200.
            rs1 = num.Next(1, 4)
            rs2 = num.Next(7, 10)
            rs3 = num.Next(4, 7)
            vh1 = blocks((row - 1) * 20 + rs1).Position.Y
            vh2 = blocks((row - 1) * 20 + rs3).Position.Y
            vh3 = blocks((row - 1) * 20 + rs2).Position.Y
            x1 = rs1 * 25
            x2 = rs3 * 25
            x3 = rs2 * 25
            Dim pbox1, pbox2, pbox3 As PictureBox
            pbox1 = New PictureBox : pbox2 = New PictureBox : pbox3 = New PictureBox
            Me.Controls.Add(pbox1)
            Me.Controls.Add(pbox2)
            Me.Controls.Add(pbox3)
            ' Row 7 has no row below it in blocks, so its barriers reach down to the bottom of the
            ' form instead.
            If row = 7 Then 'Puts the logs right below the last row
                yh1 = Me.ClientSize.Height - vh1
                yh2 = Me.ClientSize.Height - vh2
                yh3 = Me.ClientSize.Height - vh3
            Else
                ' Height is the gap to the same column in the next row plus one block height.
                yh1 = (blocks(row * 20 + rs1).Position.Y - vh1) + blocks((row - 1) * 20 + rs1).Size.Height
                yh2 = (blocks(row * 20 + rs3).Position.Y - vh2) + blocks((row - 1) * 20 + rs3).Size.Height
                yh3 = (blocks(row * 20 + rs2).Position.Y - vh3) + blocks((row - 1) * 20 + rs2).Size.Height
            End If
            ' Odd rows get three barriers and even rows two: 12 + 6 = 18, filling logs(0) to
            ' logs(17).
            If row Mod 2 = 0 Then
                logs(numCars) = New Barrier(pbox1, yh1, x1, vh1, dir = 1)
                logs(numCars).Tick()
                numCars += 1
                logs(numCars) = New Barrier(pbox3, yh3, x3, vh3, dir = 3)
                logs(numCars).Tick()
                numCars += 1
            Else
                logs(numCars) = New Barrier(pbox1, yh1, x1, vh1, dir = 1)
                logs(numCars).Tick()
                numCars += 1
                logs(numCars) = New Barrier(pbox2, yh2, x2, vh2, dir = 2)
                logs(numCars).Tick()
                numCars += 1
                logs(numCars) = New Barrier(pbox3, yh3, x3, vh3, dir = 3)
                logs(numCars).Tick()
                numCars += 1
            End If
        Next
    End Sub
    Private Sub GameForm_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' A message box runs its own message loop, which may paint the form again: that paint
        ' must not run a frame and show a second message box.
        Static painting As Boolean
        If painting Then Return
        painting = True
        ' CH is total seconds since the clock started; DtD is the seconds since the previous
        ' frame.
        Dim CH As Double = clock.ElapsedMilliseconds / CDbl(1000)
        Dim DtD As Double = CH - last

        ' The message box blocks until it is dismissed, and then the application restarts.
        If _gameDataContainer.IsInStartZone() Then
            MessageBox.Show("Congratulations! You won in " & CH & " seconds!")
            Application.Exit()
            Application.Restart()
        End If
        last = CH

        dt_remainder += DtD

        If dt_remainder > 10 Then
            SpawnCar()
            ' Subtracting rather than resetting carries the leftover time into the next interval.
            dt_remainder -= 10

        End If

        _gsp += 1

        Me._gameDataContainer.Move(CH, DtD)
        Me._gameDataContainer.Tick()

        For i As Integer = 0 To numCarTotal - 1
            cars(i).Move(CH, DtD)
            cars(i).Tick()
        Next
        painting = False
        Me.Invalidate()
    End Sub

    Private Sub SpawnCar()
        Dim car As New PictureBox
        Me.Controls.Add(car)
        ' cars has slots 0 to 100; once all are used, the oldest barrel, long out of play, gives
        ' up its slot.
        If numLogs = cars.Length Then numLogs = 0
        cars(numLogs) = New Sprites.Player(car, ClientSize.Width, ClientSize.Height, logs, _gameDataContainer)
        cars(numLogs).Tick()
        numLogs += 1
        If numCarTotal < cars.Length Then numCarTotal += 1
    End Sub
    Private Sub GameForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        _gameDataContainer.HandleKeyDown(e.KeyCode)

    End Sub

    Private Sub GameForm_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        _gameDataContainer.HandleKeyUp(e.KeyCode)

    End Sub

    Private Sub GameForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub GameForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        anim.Tick()
        StartGame()
    End Sub
End Class
End Namespace
