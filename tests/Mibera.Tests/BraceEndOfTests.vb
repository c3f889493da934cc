Imports System.IO
Imports Xunit

Public Class BraceEndOfTests
    Private Shared ReadOnly code As String = Lines(
        "int area(int w, int h)",
        "{",
        "    int a = 0;",
        "    if (w > 0) {",
        "        a = w;",
        "        a = a * h;",
        "    }",
        "    while (a > 100)",
        "    {",
        "        a = a / 2;",
        "    }",
        "    for (;;) {",
        "        break;",
        "    } return a;",
        "}")

    ''' <summary>Presses Enter at the end of the line and gives that line as it is saved.</summary>
    Private Shared Function EnterAfter(ByVal line As Integer, ByVal braceEndOf As Boolean) As String
        Dim host As VsHost.Host = NewHost(braceEndOf, "Calc/area.cpp", code)
        host.Open(Path.Combine(Folder(host), "Calc/area.cpp"), line)
        Assert.True(host.Run("Enter"))
        Dim saved As String() = File.ReadAllText(Path.Combine(Folder(host), "Calc/area.cpp")).Split(vbLf(0))
        Assert.Equal("", saved(line))
        Return saved(line - 1)
    End Function

    <Fact>
    Public Sub EnterAfterAClosingBraceAppendsItsStatement()
        Assert.Equal("    } // if (w > 0)", EnterAfter(7, True))
    End Sub

    <Theory>
    <InlineData(11)>
    <InlineData(14)>
    <InlineData(15)>
    Public Sub TooNearBlocksTextAfterTheBraceAndFirstColumnBracesAreLeftAlone(ByVal line As Integer)
        Assert.Equal(code.Split(vbLf(0))(line - 1), EnterAfter(line, True))
    End Sub

    <Fact>
    Public Sub NothingIsAppendedWhileSwitchedOff()
        Assert.Equal("    }", EnterAfter(7, False))
    End Sub
End Class
