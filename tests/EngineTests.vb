' Engine through the real ReIntOutStream: stubs/engine for the jobs, /bin/cat (which echoes
' what Go sends) for the rules of EngPipe_ReadOver that the served engine never shows.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class EngineTests
    Const StartFen As String = "position fen rnbakabnr/9/1c5c1/p1p1p1p1p/9/9/P1P1P1P1P/1C5C1/9/RNBAKABNR w - - 0 3"
    ''' <summary>
    ''' The path is resolved against the test run's working directory, four levels up to the stubs
    ''' folder.
    ''' </summary>
    Private Shared ReadOnly Stub As String = IO.Path.GetFullPath("../../../../stubs/engine")

    ' Lines reach Engine through the message loop, so the test pumps it.
    Shared Function WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 60) As Boolean
        Dim Limit As Date = Now.AddSeconds(Seconds)
        ' Done is checked before each pump and once more after the deadline, so a condition met
        ' during the last sleep still passes.
        Do Until Done() OrElse Now > Limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return Done()
    End Function

    <Fact> Sub LoadShowsIdAndType()
        Dim info As New Engine.EngineIDInfo, loaded As Boolean
        Dim eng As New Engine("stub", Stub)
        ' The handler is attached after the constructor returns, but no reply is lost, because
        ' replies are only raised while the test pumps messages.
        AddHandler eng.EngineLoadOver, Sub(n, i)
                                           info = i
                                           loaded = True
                                       End Sub
        Assert.True(WaitFor(Function() loaded))
        Assert.Equal("ucci", info.idType)
        Assert.StartsWith("fairy-stockfish", info.idName)
        eng.close()
    End Sub

    <Fact> Sub GoByDepthGivesBestmove()
        Dim move As String = Nothing
        Dim eng As New Engine("stub", Stub)
        AddHandler eng.EngineBestmove, Sub(m, u) move = m
        eng.Go(StartFen, 5)
        Assert.True(WaitFor(Function() move IsNot Nothing))
        Assert.Equal(4, move.Length)
        eng.close()
    End Sub

    <Fact> Sub StopEndsTimedSearch()
        Dim move As String = Nothing
        Dim eng As New Engine("stub", Stub)
        AddHandler eng.EngineBestmove, Sub(m, u) move = m
        eng.Go(StartFen, 5, True)
        ' A never-true condition makes WaitFor just pump messages for one second, giving the timed
        ' search time to start before stop is sent.
        WaitFor(Function() False, 1)
        eng.stop()
        ' The timed search would run about 20 s by itself.
        Assert.True(WaitFor(Function() move IsNot Nothing, 10))
        eng.close()
    End Sub

    <Fact> Sub CloseRaisesExit()
        Dim gone As String = Nothing
        Dim eng As New Engine("stub", Stub)
        AddHandler eng.EngineExit, Sub(n) gone = n
        eng.close()
        Assert.True(WaitFor(Function() gone IsNot Nothing))
        ' EngineExit carries the name given to the constructor, not the executable's.
        Assert.Equal("stub", gone)
    End Sub

    <Fact> Sub ReadOverRules()
        Dim info As New Engine.EngineIDInfo, resigned As String = Nothing, moves As New List(Of String)
        ' Each line written through Go comes straight back, so every Go call feeds Engine a
        ' made-up engine reply.
        Dim eng As New Engine("echo", "/bin/cat")
        AddHandler eng.EngineLoadOver, Sub(n, i) info = i
        AddHandler eng.EngineResign, Sub(n) resigned = n
        AddHandler eng.EngineBestmove, Sub(m, u) moves.Add(m & " " & u)
        eng.Go("id name Echo", 1)
        eng.Go("uciok", 1)
        eng.Go("bestmove resign", 1)
        eng.Go("bestmove a0b", 1)
        eng.Go("bestmove h2e2 ponder h9g7", 1)
        Assert.True(WaitFor(Function() moves.Count > 0))
        ' "uciok" yields the type uci, while the served stub reports ucci.
        Assert.Equal("uci", info.idType)
        Assert.Equal("echo", info.idName)
        Assert.Equal("echo", resigned)
        ' Only the last reply reaches EngineBestmove. "resign" raises EngineResign instead, "a0b"
        ' is not passed on, and the ponder move arrives as the second argument.
        Assert.Equal({"h2e2 h9g7"}, moves)
    End Sub

    <Fact> Sub ProgramOpensMainWindow()
        ' The built program is launched under mono and counts as opening its window if it is still
        ' running five seconds later.
        Dim app As Process = Process.Start("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "part.exe"))
        Threading.Thread.Sleep(5000)
        Assert.False(app.HasExited)
        app.Kill()
    End Sub
End Class
