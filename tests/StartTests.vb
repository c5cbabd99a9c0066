''' <summary>
''' Shows a GameForm through RunShown and checks the board it lays out, both as child controls and
''' as the private ladders and blocks arrays read by Field. BarrierRows maps each ladder index to
''' its row, so ladder ends can be matched to girders and broken ladders counted per row.
''' </summary>
Public Class StartTests
    ' The row of each of the 18 barriers: three in odd rows, two in even rows.
    Private Shared ReadOnly BarrierRows As Integer() = {1, 1, 1, 2, 2, 3, 3, 3, 4, 4, 5, 5, 5, 6, 6, 7, 7, 7}

    <Fact>
    Public Sub ShownFormLaysOutTheBoard()
        RunShown(Sub(form)
            ' Girders are the red controls: 7 rows of 20.
            Dim girders = form.Controls.Cast(Of Control)().Where(Function(c) c.BackColor = Color.Red).ToList()
            Assert.Equal(140, girders.Count)
            For row = 1 To 7
                Dim top = 31 * row
                ' Row r's girders have tops between 31r and 31r + 10.
                Assert.Equal(20, girders.Where(Function(g) g.Top >= top AndAlso g.Top <= top + 10).Count())
            Next
            ' Ladders are the controls 15 pixels wide with a background image.
            Dim ladders = form.Controls.Cast(Of Control)().Where(Function(c) c.Width = 15 AndAlso c.BackgroundImage IsNot Nothing)
            Assert.Equal(18, ladders.Count())
            Assert.Equal(New Point(10, form.ClientSize.Height - 10), form.Controls("pBoxSprite").Location)
            Assert.Equal(Point.Empty, form.Controls("dkPBox").Location)
            Assert.NotNull(form.Controls("dkPBox").BackgroundImage)
        End Sub)
    End Sub

    <Fact>
    Public Sub LaddersReachTheGirderBelowOrTheBottom()
        RunShown(Sub(form)
            Dim ladders = Field(Of Barriers.Barrier())(form, "ladders")
            Dim blocks = Field(Of Vehicles.Vehicle())(form, "blocks")
            For i = 0 To 17
                ' CInt rounds X / 25 to a column; X = 102 gives column 4, so a row-2 ladder checks
                ' block (2 - 1) * 20 + 4 = 24.
                Dim row = BarrierRows(i), col = CInt(ladders(i).Position.X / 25)
                ' Barrier takes whole pixels, so each end may be off by one.
                Dim top = blocks((row - 1) * 20 + col).Position.Y
                Assert.InRange(ladders(i).Position.Y, top - 1, top + 1)
                ' Row 7 reaches the client bottom; other rows reach 5 below the next row's girder
                ' in the same column.
                Dim bottom = If(row = 7, form.ClientSize.Height, blocks(row * 20 + col).Position.Y + 5)
                Assert.InRange(ladders(i).Position.Y + ladders(i).Size.Height, bottom - 1, bottom + 1)
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub OneLadderAtMostARowIsBrokenAndShowsTheBrokenImage()
        RunShown(Sub(form)
            Dim ladders = Field(Of Barriers.Barrier())(form, "ladders")
            ' The top-left pixel of the image tells whole from broken.
            Dim colour = Function(b As Barriers.Barrier) CType(b.View.BackgroundImage, Bitmap).GetPixel(0, 0)
            Dim whole = colour(ladders.First(Function(b) b IsNot Nothing AndAlso Not b.IsBroken()))
            For row = 1 To 7
                Dim r = row
                Dim broken = Enumerable.Range(0, 18).Where(Function(i) BarrierRows(i) = r AndAlso ladders(i).IsBroken()).ToList()
                ' Odd rows have exactly one broken ladder; even rows have none or one.
                Assert.InRange(broken.Count, If(row Mod 2 = 1, 1, 0), 1)
                For Each i In broken
                    Assert.NotEqual(whole, colour(ladders(i)))
                Next
            Next
        End Sub)
    End Sub
End Class
