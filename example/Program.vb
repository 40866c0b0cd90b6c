''' <summary>
''' Without arguments, serves the sign until Enter is pressed; with a host argument, prints that
''' host's sign and then the top stories.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        If args.Length = 0 Then
            Dim s As New Server()
            s.StartServer()
            Console.WriteLine("Serving the sign. Press Enter to stop.")
            Console.ReadLine()
            s.StopServer()
        Else
            Console.WriteLine(New Client(args(0)).Sign)
            Console.WriteLine(GetTopStories())
        End If
    End Sub
End Module
