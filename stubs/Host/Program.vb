' The example host's entry point ("the start"): plays the engine and Outlook's user interface for
' the add-in module. It reads commands, one a line, from standard input and prints what each did.
' While it waits for a line it keeps WinForms messages flowing, so a window the add-in opens without
' ShowDialog works as it would inside Outlook. --answer (or HOST_ANSWER=1) answers the add-in's
' windows by themselves, for scripts run headless.

Module Program
    <STAThread>
    Function Main(ByVal args As String()) As Integer
        Dim answer As Boolean = args.Contains("--answer") OrElse Environment.GetEnvironmentVariable("HOST_ANSWER") = "1"
        Dim runner As New CommandRunner(New Engine(New Outlook.Application), answer)
        Write(runner.Start())
        ' Standard input is read on a background thread; the commands run on this one.
        Dim lines As New Concurrent.BlockingCollection(Of String)
        Dim reader As New Threading.Thread(Sub()
                                                Dim read As String = Console.ReadLine()
                                                Do Until read Is Nothing
                                                    lines.Add(read)
                                                    read = Console.ReadLine()
                                                Loop
                                                lines.CompleteAdding()
                                            End Sub) With {.IsBackground = True}
        reader.Start()
        Do Until runner.Quit
            Dim line As String = Nothing
            Do Until lines.TryTake(line, 20) OrElse lines.IsCompleted
                Application.DoEvents()
            Loop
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
