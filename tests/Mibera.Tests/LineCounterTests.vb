Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Checks the LineCounter report, an HTML file saved to Doc/linestat.html and opened in the host.
''' It has one section per project, project and solution totals, and per-file cells for code,
''' commented, code-and-comment and blank lines.
''' </summary>
Public Class LineCounterTests
    ''' <summary>Runs LineCounter and gives the report.</summary>
    Private Shared Function Report(ByVal host As VsHost.Host) As String
        Assert.True(host.Run("LineCounter"))
        Return File.ReadAllText(Path.Combine(Folder(host), "Doc/linestat.html"))
    End Function

    ''' <summary>A file's code, commented, code and comments, blank and ratio cells.</summary>
    Private Shared Function Row(ByVal report As String, ByVal file As String) As String()
        ' The repeated group's Captures hold each td cell after the file's name cell, in order,
        ' and stripping the tags leaves each cell's text.
        Dim cells As CaptureCollection = Regex.Match(report, "<tr><td>" & file & "</td>\s*(<td[^>]*>[^<]*</td>)+").Groups(1).Captures
        Return cells.Cast(Of Capture).Select(Function(c) Regex.Replace(c.Value, "<[^>]*>", "")).ToArray()
    End Function

    <Fact>
    Public Sub LineCounterReportsEachProjectAndTheSolutionAndOpensIt()
        ' a.cpp gives 1 code and 1 commented line and b.h 1 code line, and notes.txt is skipped,
        ' so the solution totals 2 files, 2 code and 1 commented.
        Dim host As VsHost.Host = NewHost(False, "Calc/a.cpp", Lines("int a;", "", "// b"), "Calc/notes.txt", "not code", "Shapes/b.h", "int b;")
        Dim text As String = Report(host)

        Assert.Contains("<h2>Calc</h2>", text)
        Assert.Contains("<td>Project Total (1 files)</td><td  align=right>1</td><td  align=right>1</td>", text)
        Assert.DoesNotContain("notes.txt", text)
        Assert.Contains("<h2>Shapes</h2>", text)
        Assert.Contains("<td>Solution Total (2 files)</td><td  align=right>2</td><td  align=right>1</td>", text)
        Assert.EndsWith("linestat.html", host.Dte.ItemOperations.Opened.Single())
    End Sub

    <Fact>
    Public Sub LinesAreCountedAsTheExampleSaysAndABlockCommentLineOnce()
        Dim host As VsHost.Host = NewHost(False,
            "Calc/example.cpp", Lines("a = 1;", "", "b = 2;", "", "c = 3;", "d = 4;", "e = 5; // five", "f = 6; // six", "// one", "// two"),
            "Calc/block.cpp", Lines("/* one", "   two", "", "   three */", "x = 1;"))
        Dim text As String = Report(host)

        ' Lines a to f give 6 code lines; e, f, "// one" and "// two" give 4 commented; e and f
        ' are the 2 with both; and 2 lines are blank.
        Assert.Equal({"6", "4", "2", "2"}, Row(text, "example.cpp").Take(4))
        ' commented and blank: each line of the block once, its blank line as commented
        Assert.Equal({"4", "0"}, {Row(text, "block.cpp")(1), Row(text, "block.cpp")(3)})
    End Sub
End Class
