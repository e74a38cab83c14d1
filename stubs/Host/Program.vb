' The example host's entry point ("the start"): plays the engine and Outlook's user interface for
' the add-in module. It reads commands, one a line, from standard input and prints what each did.
' --answer (or HOST_ANSWER=1) answers the modal dialogs by themselves, for scripts run headless.

Module Program
    <STAThread>
    Function Main(ByVal args As String()) As Integer
        Dim answer As Boolean = args.Contains("--answer") OrElse Environment.GetEnvironmentVariable("HOST_ANSWER") = "1"
        Dim runner As New CommandRunner(New Engine(New Outlook.Application), answer)
        Write(runner.Start())
        Do Until runner.Quit
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then line = "quit"
            If Console.IsInputRedirected AndAlso line.Trim() <> "" AndAlso Not line.Trim().StartsWith("#") Then Console.WriteLine("> " & line.Trim())
            Write(runner.Execute(line))
        Loop
        Return 0
    End Function

    Private Sub Write(ByVal text As String)
        If text <> "" Then Console.WriteLine(text)
    End Sub
End Module
