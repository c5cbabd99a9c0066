<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs GameForm as the program does and reaches into it; the forms share one message loop, so
' tests run one at a time.
Friend Module GameRun
    Friend Function Field(Of T)(form As Game.GameForm, name As String) As T
        Return CType(GetType(Game.GameForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), T)
    End Function

    ' Runs a form as Program does and hands it to check delay milliseconds after it is shown.
    Friend Sub RunShown(check As Action(Of Game.GameForm), Optional delay As Integer = 500)
        Dim form As New Game.GameForm
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        ' An exception in an event of the form fails the test.
        Dim thrown As Threading.ThreadExceptionEventHandler = Sub(s, e) If failure Is Nothing Then failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.Exception)
        AddHandler Application.ThreadException, thrown
        Using timer As New Timer With {.Interval = delay}
            AddHandler timer.Tick, Sub()
                                       timer.Stop()
                                       Try
                                           check(form)
                                       Catch ex As Exception
                                           failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                                       End Try
                                       form.Close()
                                   End Sub
            timer.Start()
            Application.Run(form)
        End Using
        RemoveHandler Application.ThreadException, thrown
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ' Moves a sprite through the given seconds in frames of 20 ms, as the form's Paint does.
    Friend Sub Steps(sprite As Physics.MovableEntity, seconds As Double)
        For i = 1 To CInt(seconds / 0.02)
            sprite.Move(0, 0.02)
        Next
    End Sub
End Module
