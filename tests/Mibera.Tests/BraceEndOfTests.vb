Imports System.IO
Imports Xunit

''' <summary>
''' Checks the end-of-block comment. With the setting on, pressing Enter after a closing brace
''' appends "// " and the statement that opened the block; in the other cases the line stays as
''' written. Each case opens a new copy of one C function, presses Enter on a chosen line and reads
''' back the saved file.
''' </summary>
Public Class BraceEndOfTests
    ''' <summary>
    ''' The tests use 1-based lines of this text: 8 closes the while, 12 the if, 15 the one-line
    ''' for, 19 the switch with text after its brace, and 20 the function body.
    ''' </summary>
    Private Shared ReadOnly code As String = Lines(
        "int area(int w, int h)",
        "{",
        "    int diff = 0;",
        "    while (diff < h)",
        "    {",
        "        diff = diff + w;",
        "        w = w - 1;",
        "    }",
        "    if (w > 0) {",
        "        diff = w;",
        "        diff = diff * h;",
        "    }",
        "    for (;;) {",
        "        break;",
        "    }",
        "    switch (w) {",
        "    case 1:",
        "        w = 2;",
        "    } return diff;",
        "}")

    ''' <summary>Presses Enter at the end of the line and gives that line as it is saved.</summary>
    Private Shared Function EnterAfter(ByVal line As Integer, ByVal braceEndOf As Boolean) As String
        Dim host As VsHost.Host = NewHost(braceEndOf, "Calc/area.cpp", code)
        host.Open(Path.Combine(Folder(host), "Calc/area.cpp"), line)
        Assert.True(host.Run("Enter"))
        ' After splitting on line feeds, index line is the new line Enter made and index line - 1
        ' is the line Enter was pressed on.
        Dim saved As String() = File.ReadAllText(Path.Combine(Folder(host), "Calc/area.cpp")).Split(vbLf(0))
        Assert.Equal("", saved(line))
        Return saved(line - 1)
    End Function

    ' The statement is found on a line above the opening brace, or on the brace's own line.
    <Theory>
    <InlineData(8, "    } // while (diff < h)")>
    <InlineData(12, "    } // if (w > 0)")>
    Public Sub EnterAfterAClosingBraceAppendsItsStatement(ByVal line As Integer, ByVal expected As String)
        Assert.Equal(expected, EnterAfter(line, True))
    End Sub

    <Theory>
    <InlineData(15)>
    <InlineData(19)>
    <InlineData(20)>
    Public Sub TooNearBlocksTextAfterTheBraceAndFunctionBodiesAreLeftAlone(ByVal line As Integer)
        Assert.Equal(code.Split(vbLf(0))(line - 1), EnterAfter(line, True))
    End Sub

    <Fact>
    Public Sub NothingIsAppendedWhileSwitchedOff()
        Assert.Equal("    }", EnterAfter(12, False))
    End Sub
End Class
