''' <summary>
''' The test exe's entry point, as xunit would make it, but for the pause at the end: xunit starts a
''' timer on the thread pool as its run ends, and under Mono a timer started while the runtime shuts
''' down aborts the process (seen here about one run in three).
''' </summary>
Module Program
    Function Main(ByVal args As String()) As Integer
        Dim result As Integer = Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        Threading.Thread.Sleep(200)
        Return result
    End Function
End Module
