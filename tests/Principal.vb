Imports System.Runtime.InteropServices

' The test exe's entry point: xunit's console runner, then an exit that skips Mono's shutdown, which now
' and then aborts (exit code 134) on the runner's thread-pool timers after every test has run.
Module Principal

    <DllImport("libc", EntryPoint:="_exit")>
    Private Sub Salir(codigo As Integer)
    End Sub

    Function Main(args As String()) As Integer
        Dim codigo As Integer = Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        Console.Out.Flush()
        Salir(codigo)
        Return codigo
    End Function

End Module
