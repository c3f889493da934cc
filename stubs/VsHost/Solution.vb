' Stands in for Visual Studio's solution, projects, project items and code model (EnvDTE.Solution,
' Project, ProjectItems, ProjectItem, CodeModel, CodeElements, CodeElement): read from a .sln file,
' the files in each project's folder, and a plain scan of the project's C/C++ files.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class Solution
    Public ReadOnly Projects As New List(Of Project)
    Public ReadOnly Property FullName As String

    ''' <summary>An empty name stands for no saved solution: no file and no projects.</summary>
    Public Sub New(ByVal solutionFile As String)
        FullName = ""
        If solutionFile = "" Then Return
        FullName = Path.GetFullPath(solutionFile)
        ' Project("{type}") = "Name", "dir\Name.vcproj", "{id}"
        For Each m As Match In Regex.Matches(File.ReadAllText(FullName), "^Project\(""[^""]*""\)\s*=\s*""([^""]*)""\s*,\s*""([^""]*)""", RegexOptions.Multiline)
            Dim projectFile As String = Path.Combine(Path.GetDirectoryName(FullName), m.Groups(2).Value.Replace("\"c, Path.DirectorySeparatorChar))
            Projects.Add(Make(Of Project)(m.Groups(1).Value, Path.GetFullPath(projectFile)))
        Next
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Projects.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator
        Return Projects.GetEnumerator()
    End Function
End Class

Public Class Project
    Public ReadOnly Property Name As String
    Public ReadOnly Property FullName As String

    Public Sub New(ByVal projectName As String, ByVal projectFile As String)
        Name = projectName
        FullName = projectFile
    End Sub

    ''' <summary>The files in the project's folder and below.</summary>
    Public ReadOnly Property ProjectItems() As ProjectItems
        Get
            ' Lists whatever is on disk in the project file's folder, subfolders included. Visual
            ' Studio lists the items the project file names, which may lie elsewhere or leave
            ' files out.
            Return Make(Of ProjectItems)(Path.GetDirectoryName(FullName), Me)
        End Get
    End Property

    Public ReadOnly Property CodeModel() As CodeModel
        Get
            Return Make(Of CodeModel)(Me)
        End Get
    End Property

    ''' <summary>Whether the file lies in the project's folder or below.</summary>
    Public Function Holds(ByVal fileName As String) As Boolean
        Return Path.GetFullPath(fileName).StartsWith(Path.GetDirectoryName(FullName) & Path.DirectorySeparatorChar)
    End Function
End Class

Public Class ProjectItems
    Public ReadOnly Items As New List(Of ProjectItem)

    Public Sub New(ByVal folder As String, ByVal project As Project)
        For Each name As String In Directory.GetFileSystemEntries(folder)
            Items.Add(Make(Of ProjectItem)(name, project))
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator
        Return Items.GetEnumerator()
    End Function
End Class

''' <summary>A file, or a folder with its own items.</summary>
Public Class ProjectItem
    Public ReadOnly Property ContainingProject As Project
    Private ReadOnly file As String

    Public Sub New(ByVal fileName As String, ByVal project As Project)
        file = fileName
        ContainingProject = project
    End Sub

    Public ReadOnly Property FileNames(ByVal index As Short) As String
        Get
            ' The index is ignored and the one path is returned. Visual Studio picks among the
            ' item's file names by it.
            Return file
        End Get
    End Property

    Public ReadOnly Property ProjectItems() As ProjectItems
        Get
            If Directory.Exists(file) Then Return Make(Of ProjectItems)(file, ContainingProject)
            Return Nothing
        End Get
    End Property
End Class

Public Class CodeModel
    Public ReadOnly Property CodeElements As CodeElements

    Public Sub New(ByVal owner As Project)
        CodeElements = Make(Of CodeElements)(owner)
    End Sub
End Class

''' <summary>
''' The namespaces, classes, structs, functions and #define macros found in the project's C/C++
''' files, or a namespace's members.
''' </summary>
Public Class CodeElements
    ''' <summary>
    ''' Each kind is a regex tried on single lines. Unlike Visual Studio's parsed code model, an
    ''' element is found only when its keyword and name share a line, and matches inside comments,
    ''' strings or disabled preprocessor blocks count too.
    ''' </summary>
    Private Shared ReadOnly kinds As New Dictionary(Of EnvDTE.vsCMElement, Regex) From {
        {EnvDTE.vsCMElement.vsCMElementNamespace, New Regex("^\s*namespace\s+(\w+)")},
        {EnvDTE.vsCMElement.vsCMElementMacro, New Regex("^\s*#\s*define\s+(\w+)")},
        {EnvDTE.vsCMElement.vsCMElementClass, New Regex("^\s*class\s+(\w+)[^;]*$")},
        {EnvDTE.vsCMElement.vsCMElementStruct, New Regex("^\s*(?:typedef\s+)?struct\s+(\w+)[^;]*$")},
        {EnvDTE.vsCMElement.vsCMElementFunction, New Regex("^[A-Za-z_][\w<>,\*& ]*[\s\*&](\w+)\s*\(")}}
    Friend ReadOnly elements As New List(Of CodeElement)

    Public Sub New(ByVal project As Project)
        Scan(project.ProjectItems)
    End Sub

    Public Sub New()
    End Sub

    Private Sub Scan(ByVal items As ProjectItems)
        For Each item As ProjectItem In items.Items
            Dim name As String = item.FileNames(0)
            If item.ProjectItems IsNot Nothing Then
                Scan(item.ProjectItems)
            ElseIf Regex.IsMatch(name, "\.(c|cc|cpp|cxx|h|hh|hpp|hxx|inl)$", RegexOptions.IgnoreCase) Then
                ' The namespaces open at a line, each with the brace depth before its own line.
                Dim open As New Stack(Of KeyValuePair(Of CodeElement, Integer))
                Dim depth As Integer = 0
                For Each line As String In File.ReadAllLines(name)
                    For Each kind As KeyValuePair(Of EnvDTE.vsCMElement, Regex) In kinds
                        Dim m As Match = kind.Value.Match(line)
                        If Not m.Success Then Continue For
                        Dim found As CodeElement = Make(Of CodeElement)(m.Groups(1).Value, kind.Key)
                        ' Only namespaces take children here, so nothing is nested under a class
                        ' or struct. Visual Studio's code model nests members in their type.
                        If open.Count = 0 Then elements.Add(found) Else open.Peek().Key.Children.elements.Add(found)
                        If kind.Key = EnvDTE.vsCMElement.vsCMElementNamespace Then open.Push(New KeyValuePair(Of CodeElement, Integer)(found, depth))
                    Next
                    depth += line.Count(Function(c) c = "{"c) - line.Count(Function(c) c = "}"c)
                    Do While open.Count > 0 AndAlso line.Contains("}") AndAlso depth <= open.Peek().Value
                        open.Pop()
                    Loop
                Next
            End If
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator
        Return elements.GetEnumerator()
    End Function
End Class

Public Class CodeElement
    Public ReadOnly Property Name As String
    Public ReadOnly Property Kind As EnvDTE.vsCMElement
    Public ReadOnly Property Children As CodeElements = Make(Of CodeElements)()

    Public Sub New(ByVal elementName As String, ByVal elementKind As EnvDTE.vsCMElement)
        Name = elementName
        Kind = elementKind
    End Sub
End Class
