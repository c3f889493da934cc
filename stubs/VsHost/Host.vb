' The stand-in for Visual Studio itself, and the program a user starts here in its place: it
' registers the add-in as its installer would, loads it by its ProgID, opens a file or selects a
' project, and runs a command through the add-in's QueryStatus and Exec.
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class Host
    Public Const ProgId As String = "Mibera.Tools"
    Public ReadOnly Dte As DTE
    Public ReadOnly AddIn As Object

    Public Sub New(ByVal solutionFile As String)
        Dte = Make(Of DTE)(solutionFile)
        Register()
        AddIn = CreateObject(ProgId)
        CType(AddIn, Extensibility.IDTExtensibility2).OnConnection(Dte, Extensibility.ext_ConnectMode.ext_cm_Startup, Make(Of AddIn)(ProgId), Nothing)
    End Sub

    ''' <summary>
    ''' The add-in's folder as its SatelliteDLLPath, and doxygen.exe there as a link to the
    ''' system's doxygen.
    ''' </summary>
    Private Sub Register()
        Dim folder As String = Path.GetDirectoryName(GetType(Mibera.Connect).Assembly.Location)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(Dte.RegistryRoot & "\AddIns\" & ProgId)
            key.SetValue("SatelliteDLLPath", folder)
        End Using
        If Not File.Exists(folder & "/doxygen.exe") Then System.Diagnostics.Process.Start("ln", "-sf /usr/bin/doxygen """ & folder & "/doxygen.exe""").WaitForExit()
    End Sub

    ''' <summary>Opens the file with the caret at the end of the line.</summary>
    Public Sub Open(ByVal file As String, ByVal line As Integer)
        Dte.Open(file).Selection.GotoLine(line, False)
        Dte.ActiveDocument.Selection.EndOfLine(False)
    End Sub

    ''' <summary>Selects the project in Solution Explorer.</summary>
    Public Sub SelectProject(ByVal name As String)
        Dim project As Project = Dte.Solution.Projects.Find(Function(p) p.Name = name)
        If project IsNot Nothing Then Dte.SolutionExplorer.Selected.Add(Make(Of UIHierarchyItem)(project))
    End Sub

    ''' <summary>From now on clicks the button of that text on each dialog that this thread shows.</summary>
    Public Sub Press(ByVal text As String)
        Dim answer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler answer.Tick, Sub()
                                    For Each dialog As Form In Application.OpenForms
                                        Dim button As Button = FindButtons(dialog).Find(Function(b) b.Text = text)
                                        If button IsNot Nothing Then
                                            Console.WriteLine("pressed " & text & " in " & dialog.Text)
                                            button.PerformClick()
                                            Exit Sub
                                        End If
                                    Next
                                End Sub
    End Sub

    Private Function FindButtons(ByVal parent As Control) As List(Of Button)
        Dim found As New List(Of Button)
        For Each child As Control In parent.Controls
            If TypeOf child Is Button Then found.Add(CType(child, Button))
            found.AddRange(FindButtons(child))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Runs an add-in command by its short name, or Enter: a new line at the caret. Returns False
    ''' for a name that no add-in registered. Open documents are saved afterwards.
    ''' </summary>
    Public Function Run(ByVal command As String) As Boolean
        If command = "Enter" Then
            Dim sel As TextSelection = Dte.ActiveDocument.Selection
            Dim start As VirtualPoint = sel.ActivePoint
            sel.NewLine(1)
            Dte.Events.TextEditorEvents(Nothing).Raise(start, sel.ActivePoint, EnvDTE.vsTextChanged.vsTextChangedNewline)
        Else
            Dim fullName As String = ProgId & "." & command
            If Not Dte.Commands.Names.Contains(fullName) Then Return False
            Dim target As EnvDTE.IDTCommandTarget = CType(AddIn, EnvDTE.IDTCommandTarget)
            Dim status As EnvDTE.vsCommandStatus
            target.QueryStatus(fullName, EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
            If (status And EnvDTE.vsCommandStatus.vsCommandStatusEnabled) = 0 Then Return False
            target.Exec(fullName, EnvDTE.vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, False)
        End If
        Dte.Documents.SaveAll()
        Return True
    End Function
End Class
