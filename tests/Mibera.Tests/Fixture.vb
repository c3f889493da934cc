Imports System.IO
Imports Microsoft.Win32
Imports VsHost
Imports Xunit

' The registry, the current folder and the add-in's folder are shared by the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Fixture
    Public Const SettingsKey As String = "HKEY_CURRENT_USER\Software\Microsoft\VisualStudio\8.0\AddIns\Mibera.Tools"

    ''' <summary>
    ''' A host on a new solution of two C++ projects, Calc and Shapes, holding the files given as
    ''' pairs of path and text, with end-of-block comments first switched on or off in the registry.
    ''' </summary>
    Public Function NewHost(ByVal braceEndOf As Boolean, ByVal ParamArray files() As String) As Host
        Dim folder As String = Path.Combine(Path.GetTempPath(), "mibera-" & Guid.NewGuid().ToString("N"))
        Dim sln As String = ""
        For Each project As String In {"Calc", "Shapes"}
            Directory.CreateDirectory(Path.Combine(folder, project))
            sln &= "Project(""{8BC9CEB8-8B4A-11D0-8D11-00A0C91BC942}"") = """ & project & """, """ & project & "\" & project & ".vcproj"", ""{0}""" & vbLf & "EndProject" & vbLf
        Next
        File.WriteAllText(Path.Combine(folder, "test.sln"), sln)
        For i As Integer = 0 To files.Length - 1 Step 2
            File.WriteAllText(Path.Combine(folder, files(i)), files(i + 1))
        Next
        Registry.SetValue(SettingsKey, "BraceEndOf", CInt(braceEndOf))
        Return New Host(Path.Combine(folder, "test.sln"))
    End Function

    Public Function Folder(ByVal host As Host) As String
        Return Path.GetDirectoryName(host.Dte.Solution.FullName)
    End Function

    Public Function Lines(ByVal ParamArray text() As String) As String
        Return String.Join(vbLf, text)
    End Function
End Module
