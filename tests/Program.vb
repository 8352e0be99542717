' The test run's entry point. It ends with Environment.Exit: on a plain return from Main, Mono 6.8
' aborts its timer thread while that sorts the timers left by Form1's byte-by-byte download (one per
' read) and fails the run after all tests have passed.
Friend Module Program

    Public Sub Main(args As String())
        Environment.Exit(Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult())
    End Sub

End Module
