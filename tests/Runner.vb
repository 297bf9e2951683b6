''' <summary>
''' Runs xunit's console runner on this assembly inside a process started without arguments: the
''' programmer takes its start mode from the command line, and finds its files beside the exe that
''' started the process.
''' </summary>
Module Runner
    Function Main() As Integer
        Dim console As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "xunit.console.exe"))
        Dim result As Object = console.EntryPoint.Invoke(Nothing, New Object() {New String() {GetType(Runner).Assembly.Location, "-noappdomain"}})
        Return If(result Is Nothing, 0, CInt(result))
    End Function
End Module
