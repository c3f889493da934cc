Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives the Doxygen tool through a simulated host. Running it over the solution or over one
''' selected project writes a Doxyfile.cfg, generates HTML and opens the index. DoxyComment inserts
''' a Doxygen header above the declaration on the caret's line and saves the file. Most cases build
''' a new two-project solution through NewDoxygen, so no test sees another's files.
''' </summary>
Public Class DoxygenTests
    Private Shared ReadOnly calc As String = Lines(
        "#pragma once",
        "class Calculator",
        "{",
        "public:",
        "    int add(int a, int b = 2);",
        "    void clear(int all);",
        "};",
        "int subtract(int a,",
        "             int b);")

    ''' <summary>Doxygen as Connect creates it, on a solution whose Calc project holds calc.h.</summary>
    Private Shared Function NewDoxygen(ByRef host As VsHost.Host) As Doxygen
        ' Calc and Shapes each get a header, so a solution run documents Calculator and Point,
        ' while a Calc-only run must leave Point out.
        host = NewHost(False, "Calc/calc.h", calc, "Shapes/shapes.h", "struct Point { int x; };")
        Dim tool As New Doxygen()
        tool.setApplicationObject(host.Dte)
        Return tool
    End Function

    <Fact>
    Public Sub RunDoxygenDocumentsTheSolutionAndOpensTheIndex()
        Dim host As VsHost.Host = Nothing
        NewDoxygen(host).runDoxygen()

        ' The config goes beside the solution as Doxyfile.cfg, no plain Doxyfile is left there,
        ' and the HTML lands under Doc/html.
        Assert.True(File.Exists(Path.Combine(Folder(host), "Doxyfile.cfg")))
        Assert.False(File.Exists(Path.Combine(Folder(host), "Doxyfile")))
        Assert.True(File.Exists(Path.Combine(Folder(host), "Doc/html/classCalculator.html")))
        Assert.True(File.Exists(Path.Combine(Folder(host), "Doc/html/structPoint.html")))
        Assert.EndsWith("index.html", host.Dte.ItemOperations.Opened.Single())
    End Sub

    <Fact>
    Public Sub AnEarlierDoxyfileCfgIsKeptAndRead()
        Dim host As VsHost.Host = Nothing
        Dim tool As Doxygen = NewDoxygen(host)
        ' The existing config is neither overwritten nor ignored, because its OUTPUT_DIRECTORY
        ' moves the output to Mine/html.
        File.WriteAllText(Path.Combine(Folder(host), "Doxyfile.cfg"), "OUTPUT_DIRECTORY = Mine")

        tool.runDoxygen()
        Assert.Equal("OUTPUT_DIRECTORY = Mine", File.ReadAllText(Path.Combine(Folder(host), "Doxyfile.cfg")))
        Assert.True(File.Exists(Path.Combine(Folder(host), "Mine/html/index.html")))
    End Sub

    <Fact>
    Public Sub RunDoxygenOnProjectDocumentsOnlyTheSelectedProject()
        Dim host As VsHost.Host = Nothing
        Dim tool As Doxygen = NewDoxygen(host)
        ' With Calc selected, the config and the output go inside the Calc folder, and shapes.h's
        ' Point is not documented.
        host.SelectProject("Calc")

        tool.runDoxygenOnProject()
        Assert.True(File.Exists(Path.Combine(Folder(host), "Calc/Doxyfile.cfg")))
        Assert.True(File.Exists(Path.Combine(Folder(host), "Calc/Doc/html/classCalculator.html")))
        Assert.False(File.Exists(Path.Combine(Folder(host), "Calc/Doc/html/structPoint.html")))
        Assert.False(File.Exists(Path.Combine(Folder(host), "Doxyfile.cfg")))
    End Sub

    <Fact>
    Public Sub RunDoxygenOnProjectWithNothingSelectedWritesNothing()
        Dim host As VsHost.Host = Nothing
        NewDoxygen(host).runDoxygenOnProject()

        ' With no project selected, no file named Doxyfile-anything appears anywhere under the
        ' solution, and nothing is opened.
        Assert.Empty(Directory.GetFiles(Folder(host), "Doxyfile*", SearchOption.AllDirectories))
        Assert.Empty(host.Dte.ItemOperations.Opened)
    End Sub

    <Fact>
    Public Sub WithNoSavedSolutionDoxygenDoesNothingAndDoxyCommentTakesTheAddInTemplates()
        ' A host built on an empty path has no saved solution, so runDoxygen opens nothing.
        Dim host As New VsHost.Host("")
        Dim tool As New Doxygen()
        tool.setApplicationObject(host.Dte)
        tool.runDoxygen()
        Assert.Empty(host.Dte.ItemOperations.Opened)

        ' The header lies in the temp folder, outside any project, so DoxyComment must take the
        ' add-in's own templates.
        Dim loose As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".h")
        File.WriteAllText(loose, Lines("#pragma once", "int f(int a);"))
        host.Open(loose, 2)
        Assert.True(host.Run("DoxyComment"))
        Assert.EndsWith(Lines(" * \param a ", " * \return ", " */", "int f(int a);"), File.ReadAllText(loose))
    End Sub

    <Fact>
    Public Sub CheckingWinHelpChecksHtmlAndUncheckingLeavesIt()
        Dim dialog As New DoxyDialog()
        Dim html As CheckBox = CType(dialog.Controls.Find("generatehtml", True)(0), CheckBox)
        Dim winhelp As CheckBox = CType(dialog.Controls.Find("generatewinhelp", True)(0), CheckBox)
        ' Both boxes start unchecked so the checks below show only what the dialog itself changes.
        winhelp.Checked = False
        html.Checked = False

        winhelp.Checked = True
        ' Check gives "YES" for the HTML box that checking WinHelp has just checked.
        Assert.Equal("YES", New Doxygen().Check(html))
        winhelp.Checked = False
        Assert.True(html.Checked)
    End Sub

    ''' <summary>Runs DoxyComment on the line of calc.h and gives the file as saved.</summary>
    Private Shared Function CommentOn(ByVal line As Integer) As String
        Dim host As VsHost.Host = Nothing
        NewDoxygen(host)
        host.Open(Path.Combine(Folder(host), "Calc/calc.h"), line)
        Assert.True(host.Run("DoxyComment"))
        Return File.ReadAllText(Path.Combine(Folder(host), "Calc/calc.h"))
    End Function

    <Fact>
    Public Sub DoxyCommentPutsAFunctionHeaderAboveTheDeclaration()
        ' The header copies the declaration's four-space indent and has one \param per parameter;
        ' b's default value does not appear on its line.
        Assert.Contains(Lines("public:", "    /**", "     * \brief ", "     *", "     * \param a ", "     * \param b ", "     * \return ", "     */", "    int add("), CommentOn(5))
    End Sub

    <Fact>
    Public Sub DoxyCommentGivesAVoidFunctionNoReturnLine()
        ' The close follows \param all directly, with no \return line between them.
        Assert.Contains(Lines("     * \param all ", "     */", "    void clear("), CommentOn(6))
    End Sub

    <Fact>
    Public Sub DoxyCommentReadsAParameterListOverTwoLines()
        Assert.Contains(Lines(" * \param a ", " * \param b ", " * \return ", " */", "int subtract("), CommentOn(8))
    End Sub

    <Fact>
    Public Sub DoxyCommentWithNoClosingParenthesisBelowSaysSoAndInsertsNothing()
        Dim host As VsHost.Host = NewHost(False, "Calc/open.h", "int broken(int a,")
        host.Open(Path.Combine(Folder(host), "Calc/open.h"), 1)
        ' On a thread of its own, so that a search that never ends fails the test.
        Dim worker As New Threading.Thread(Sub()
                                               ' The OK press is queued before the run so the
                                               ' message box DoxyComment shows is dismissed and the
                                               ' worker can finish.
                                               host.Press("OK")
                                               host.Run("DoxyComment")
                                           End Sub) With {.IsBackground = True}
        worker.SetApartmentState(Threading.ApartmentState.STA)
        worker.Start()

        ' Join returns False if the worker is still running after 30 seconds, which fails the
        ' test.
        Assert.True(worker.Join(30000))
        Assert.Equal("int broken(int a,", File.ReadAllText(Path.Combine(Folder(host), "Calc/open.h")))
    End Sub

    <Fact>
    Public Sub DoxyCommentPutsTheClassHeaderAboveAClass()
        ' The class header has no parameter lines, takes \ingroup from the project name, and fills
        ' \author and \date from the current user and today's date.
        Assert.StartsWith(Lines("#pragma once", "/**", " * \brief ", " *", " * \ingroup Calc", " * \author " & Environment.UserName, " * \date " & DateString, " */", "class Calculator"), CommentOn(2))
    End Sub
End Class
