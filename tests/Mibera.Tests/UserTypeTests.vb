Imports System.IO
Imports Xunit

''' <summary>
''' Checks that UserType hands names from each project's code model to the editor's keyword list and
''' that UserTypeDelete empties that list. With no project, or no saved solution, the list stays as
''' it was.
''' </summary>
Public Class UserTypeTests
    Private Shared Function LoadCode() As VsHost.Host
        Return NewHost(False,
            "Calc/calc.h", Lines("#define CALC_MAX 100", "namespace calc {", "class Calculator", "{", "    int add(int a);", "};", "int subtract(int a, int b);", "}"),
            "Shapes/shapes.h", Lines("struct Point", "{", "    int x;", "};", "void draw(Point p);"))
    End Function

    <Fact>
    Public Sub UserTypeHandsTheCodeModelNamesToTheEditor()
        Dim host As VsHost.Host = LoadCode()

        Assert.True(host.Run("UserType"))
        ' The macro, class, free functions and struct are taken, in project then file order, while
        ' namespace calc, the member add and the field x are not.
        Assert.Equal({"CALC_MAX", "Calculator", "subtract", "Point", "draw"}, host.Dte.VCLanguageManager.Keywords)
        ' The names go straight to the editor, so no usertype.dat is written beside the solution.
        Assert.False(File.Exists(Path.Combine(Folder(host), "usertype.dat")))
    End Sub

    <Fact>
    Public Sub UserTypeDeleteClearsTheKeywords()
        Dim host As VsHost.Host = LoadCode()

        host.Run("UserType")
        host.Run("UserTypeDelete")
        Assert.Empty(host.Dte.VCLanguageManager.Keywords)
    End Sub

    <Fact>
    Public Sub UserTypeWithNoProjectHandsNothingToTheEditor()
        Dim sln As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".sln")
        File.WriteAllText(sln, "")
        Dim host As New VsHost.Host(sln)
        host.Dte.VCLanguageManager.Keywords = {"kept"}

        host.Run("UserType")
        Assert.Equal({"kept"}, host.Dte.VCLanguageManager.Keywords)
    End Sub

    <Fact>
    Public Sub UserTypeDeleteWithNoSavedSolutionLeavesTheKeywords()
        Dim host As New VsHost.Host("")
        host.Dte.VCLanguageManager.Keywords = {"kept"}

        Assert.True(host.Run("UserTypeDelete"))
        Assert.Equal({"kept"}, host.Dte.VCLanguageManager.Keywords)
    End Sub
End Class
