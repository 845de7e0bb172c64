''' <summary>
''' Runs the tests. xunit's own Main leaves a thread pool item behind as it returns, and Mono at
''' times aborts on it while shutting down, so this calls the runner without it.
''' </summary>
Module Program
    Function Main(args As String()) As Integer
        Using runner As New Runner.InProc.SystemConsole.ConsoleRunner(args)
            Return runner.EntryPoint().GetAwaiter().GetResult()
        End Using
    End Function
End Module
