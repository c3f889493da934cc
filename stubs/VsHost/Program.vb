' The start of the Visual Studio stand-in:
' VsHost <solution.sln> <command> [<file> <line> | <project>] [--press <button>]
' --press clicks the button of that text on each dialog that the command opens.
Imports System.Windows.Forms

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

        Dim answer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler answer.Tick, Sub()
                                    For Each dialog As Form In Application.OpenForms
                                        Dim button As Button = FindButtons(dialog).Find(Function(b) b.Text = press)
                                        If button IsNot Nothing Then
                                            Console.WriteLine("pressed " & press & " in " & dialog.Text)
                                            button.PerformClick()
                                            Exit Sub
                                        End If
                                    Next
                                End Sub
        If Not host.Run(words(1)) Then
            Console.Error.WriteLine("unknown command: " & words(1))
            Return 1
        End If
        Console.WriteLine("ran " & words(1))
        Return 0
    End Function

    Private Function FindButtons(ByVal parent As Control) As List(Of Button)
        Dim found As New List(Of Button)
        For Each child As Control In parent.Controls
            If TypeOf child Is Button Then found.Add(CType(child, Button))
            found.AddRange(FindButtons(child))
        Next
        Return found
    End Function
End Module
