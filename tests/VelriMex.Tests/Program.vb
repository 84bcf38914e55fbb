Friend Module Program

    Public Function Main(args As String()) As Integer
        Dim hasil = Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        ' End the process at once, past Mono 6.8's shutdown: returning from Main at times crashed it, and
        ' Environment.Exit once hung in it after every test had passed.
        Console.Out.Flush()
        Console.Error.Flush()
        KeluarSegera(hasil)
        Return hasil
    End Function

    <Runtime.InteropServices.DllImport("libc", EntryPoint:="_exit")>
    Private Sub KeluarSegera(kode As Integer)
    End Sub

End Module
