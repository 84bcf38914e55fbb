Friend Module Program

    Public Function Main(args As String()) As Integer
        Dim hasil = Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        ' Exit at once: returning from Main lets Mono 6.8 abort the runner's thread-pool watchdog, which at times crashes the runtime.
        Environment.Exit(hasil)
        Return hasil
    End Function

End Module
