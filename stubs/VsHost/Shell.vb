' Stands in for Visual Studio's automation object and the parts of the IDE that the add-in calls
' (EnvDTE.DTE and DTE2, Documents, Window, Windows, UIHierarchy, ItemOperations, StatusBar,
' UndoContext, Commands, AddIn, Events, TextEditorEvents, and the C++ language manager).
' What the IDE would show is printed instead.
Imports System.IO

Public Class DTE
    Public ReadOnly Property Solution As Solution
    Public ReadOnly Property Documents As Documents = Make(Of Documents)()
    Public ReadOnly Property UndoContext As UndoContext = Make(Of UndoContext)()
    Public ReadOnly Property ItemOperations As ItemOperations = Make(Of ItemOperations)()
    Public ReadOnly Property StatusBar As StatusBar = Make(Of StatusBar)()
    Public ReadOnly Property Commands As Commands = Make(Of Commands)()
    Public ReadOnly Property Events As Events = Make(Of Events)()
    Public ReadOnly Property VCLanguageManager As New VCLanguageManager()
    Public ReadOnly Property SolutionExplorer As UIHierarchy = Make(Of UIHierarchy)()
    Public Property ActiveDocument As Document

    Public Sub New(ByVal solutionFile As String)
        Solution = Make(Of Solution)(solutionFile)
    End Sub

    Public ReadOnly Property RegistryRoot() As String
        Get
            ' A fixed string here. Visual Studio returns the registry root of the running
            ' instance.
            Return "Software\Microsoft\VisualStudio\8.0"
        End Get
    End Property

    Public ReadOnly Property ActiveWindow() As Window
        Get
            Return Make(Of Window)(ActiveDocument)
        End Get
    End Property

    Public ReadOnly Property Windows() As Windows
        Get
            Return Make(Of Windows)(Me)
        End Get
    End Property

    Public Sub ExecuteCommand(ByVal commandName As String, ByVal commandArgs As String)
        ' Only Edit.GotoBrace is supported here, and any other name throws. Visual Studio runs any
        ' named command.
        If commandName <> "Edit.GotoBrace" Then Throw New ArgumentException("no command " & commandName)
        ActiveDocument.Selection.GotoBrace()
    End Sub

    ''' <summary>Opens the file as the active document, in the project that holds it.</summary>
    Public Function Open(ByVal fileName As String) As Document
        ActiveDocument = Make(Of Document)(fileName, Solution.Projects.Find(Function(p) p.Holds(fileName)))
        Documents.Open.Add(ActiveDocument)
        Return ActiveDocument
    End Function
End Class

Public Class Documents
    Public ReadOnly Open As New List(Of Document)

    Public Sub SaveAll()
        Open.ForEach(Sub(d) d.Save())
    End Sub
End Class

Public Class Window
    Public ReadOnly Property [Object] As Object

    Public Sub New(ByVal shown As Object)
        [Object] = shown
    End Sub

    Public ReadOnly Property Document() As Document
        Get
            Return TryCast([Object], Document)
        End Get
    End Property
End Class

Public Class Windows
    Private ReadOnly dte As DTE

    Public Sub New(ByVal owner As DTE)
        dte = owner
    End Sub

    Public Function Item(ByVal index As Object) As Window
        If Not EnvDTE.Constants.vsWindowKindSolutionExplorer.Equals(index) Then Throw New ArgumentException("no window " & index.ToString())
        Return Make(Of Window)(dte.SolutionExplorer)
    End Function
End Class

''' <summary>Solution Explorer's tree: what is selected in it.</summary>
Public Class UIHierarchy
    Public ReadOnly Selected As New List(Of UIHierarchyItem)

    Public ReadOnly Property SelectedItems() As Object
        Get
            Return Selected.ToArray()
        End Get
    End Property
End Class

Public Class UIHierarchyItem
    Public ReadOnly Property [Object] As Object

    Public Sub New(ByVal shown As Object)
        [Object] = shown
    End Sub
End Class

Public Class ItemOperations
    Public ReadOnly Opened As New List(Of String)

    Public Function Navigate(ByVal url As String, ByVal options As EnvDTE.vsNavigateOptions) As Window
        Opened.Add(url)
        Console.WriteLine("open " & url)
        ' Only records and prints the URL and returns Nothing. Visual Studio opens it and returns
        ' its window.
        Return Nothing
    End Function
End Class

Public Class StatusBar
    Public Property Text As String
End Class

''' <summary>Nothing is undone here, so opening and closing an undo step do nothing.</summary>
Public Class UndoContext
    Public Sub Open(ByVal name As String, ByVal strict As Boolean)
    End Sub

    Public Sub Close()
    End Sub
End Class

Public Class AddIn
    Public ReadOnly Property ProgID As String

    Public Sub New(ByVal id As String)
        ProgID = id
    End Sub
End Class

''' <summary>Named commands, each registered under its add-in's ProgID.</summary>
Public Class Commands
    Public ReadOnly Names As New List(Of String)

    Public Function AddNamedCommand(ByVal addIn As EnvDTE.AddIn, ByVal name As String, ByVal buttonText As String, ByVal tooltip As String, ByVal msoButton As Boolean, ByVal bitmap As Integer, ByRef contextUIGuids As Object(), ByVal disabledFlags As Integer) As EnvDTE.Command
        If Names.Contains(addIn.ProgID & "." & name) Then Throw New ArgumentException("command exists: " & name)
        Names.Add(addIn.ProgID & "." & name)
        ' Returns Nothing, where Visual Studio returns the new Command object.
        Return Nothing
    End Function
End Class

Public Class Events
    Private ReadOnly editorEvents As TextEditorEvents = Make(Of TextEditorEvents)()

    Public ReadOnly Property TextEditorEvents(ByVal filter As Object) As TextEditorEvents
        Get
            ' The filter is ignored and every call gets the same event source. Visual Studio
            ' limits the events to the document passed in, when one is.
            Return editorEvents
        End Get
    End Property
End Class

Public Class TextEditorEvents
    Public Event LineChanged As EnvDTE._dispTextEditorEvents_LineChangedEventHandler

    Public Sub Raise(ByVal startPoint As VirtualPoint, ByVal endPoint As VirtualPoint, ByVal hint As Integer)
        RaiseEvent LineChanged(CType(startPoint, EnvDTE.TextPoint), CType(endPoint, EnvDTE.TextPoint), hint)
    End Sub
End Class

''' <summary>The C++ editor's user keywords, refreshed from a file of one keyword a line.</summary>
Public Class VCLanguageManager
    Public Property Keywords As String() = {}

    Public Sub RefreshUserKeywords(ByVal fileName As String)
        Keywords = Array.FindAll(File.ReadAllLines(fileName), Function(k) k.Trim() <> "")
        Console.WriteLine("user keywords: " & String.Join(" ", Keywords))
    End Sub
End Class
