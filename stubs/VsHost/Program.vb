' The start of the Visual Studio stand-in:
' VsHost <solution.sln> <command> [<file> <line> | <project>] [--press <button>]
' --press clicks the button of that text on each dialog that the command opens.
Module Program
    <STAThread()> _
    Function Main(ByVal args As String()) As Integer
        Dim words As New List(Of String)(args)
        Dim press As String = Nothing
        Dim at As Integer = words.IndexOf("--press")
        If at >= 0 AndAlso at + 1 < words.Count Then
            press = words(at + 1)
            words.RemoveRange(at, 2)
        End If
        If words.Count < 2 OrElse words.Count > 4 OrElse (words(1) = "Enter" AndAlso words.Count <> 4) Then
            Console.Error.WriteLine("usage: VsHost <solution.sln> <command> [<file> <line> | <project>] [--press <button>]")
            Return 2
        End If
        ' The add-in's debug output, as Visual Studio's output window shows it.
        Trace.Listeners.Add(New ConsoleTraceListener(True))
        Dim host As New Host(words(0))
        If words.Count = 4 Then host.Open(words(2), CInt(words(3)))
        If words.Count = 3 Then host.SelectProject(words(2))

        If press IsNot Nothing Then host.Press(press)
        If Not host.Run(words(1)) Then
            Console.Error.WriteLine("unknown command: " & words(1))
            Return 1
        End If
        Console.WriteLine("ran " & words(1))
        Return 0
    End Function
End Module
