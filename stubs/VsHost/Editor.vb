' Stands in for Visual Studio's text editor (EnvDTE.Document, TextSelection, VirtualPoint): a
' document opened from a file, held as lines, with a selection whose lines and offsets count from 1.
Imports System.IO

Public Class Document
    Public ReadOnly Lines As List(Of String)
    Public ReadOnly Property Selection As TextSelection
    Public ReadOnly Property FullName As String
    Private ReadOnly project As Project
    Private ReadOnly eol As String

    Public Sub New(ByVal fileName As String, ByVal owner As Project)
        FullName = IO.Path.GetFullPath(fileName)
        project = owner
        Dim text As String = File.ReadAllText(FullName)
        eol = If(text.Contains(vbCrLf), vbCrLf, vbLf)
        Lines = New List(Of String)(text.Split({eol}, StringSplitOptions.None))
        Selection = Make(Of TextSelection)(Me)
    End Sub

    ''' <summary>The document's folder, ending with a separator.</summary>
    Public ReadOnly Property Path() As String
        Get
            Return IO.Path.GetDirectoryName(FullName) & IO.Path.DirectorySeparatorChar
        End Get
    End Property

    Public ReadOnly Property Language() As String
        Get
            Select Case IO.Path.GetExtension(FullName).ToLower()
                Case ".c", ".cc", ".cpp", ".cxx", ".h", ".hh", ".hpp", ".hxx", ".inl"
                    Return "C/C++"
                Case ".cs"
                    Return "CSharp"
            End Select
            Return "Plain Text"
        End Get
    End Property

    Public ReadOnly Property ProjectItem() As ProjectItem
        Get
            Return Make(Of ProjectItem)(FullName, project)
        End Get
    End Property

    Public Sub Save()
        File.WriteAllText(FullName, String.Join(eol, Lines))
    End Sub
End Class

Public Class VirtualPoint
    Public ReadOnly Property Line As Integer
    Public ReadOnly Property LineCharOffset As Integer

    Public Sub New(ByVal lineNumber As Integer, ByVal offset As Integer)
        Line = lineNumber
        LineCharOffset = offset
    End Sub
End Class

Public Class TextSelection
    Private ReadOnly lines As List(Of String)
    ' Points as offsets into the text with its lines joined by one line feed.
    Private anchor, active As Integer

    Public Sub New(ByVal document As Document)
        lines = document.Lines
    End Sub

    Private Function All() As String
        Return String.Join(vbLf, lines)
    End Function

    ''' <summary>A line past the last one is the end of the text.</summary>
    Private Function Offset(ByVal line As Integer, ByVal column As Integer) As Integer
        If line > lines.Count Then Return All().Length
        line = Math.Max(1, line)
        Dim result As Integer = Math.Max(0, Math.Min(column - 1, lines(line - 1).Length))
        For i As Integer = 0 To line - 2
            result += lines(i).Length + 1
        Next
        Return result
    End Function

    Private Function Point(ByVal at As Integer) As VirtualPoint
        Dim before As String() = All().Substring(0, at).Split(vbLf(0))
        Return Make(Of VirtualPoint)(before.Length, before(before.Length - 1).Length + 1)
    End Function

    Private Sub MoveTo(ByVal at As Integer, ByVal extend As Boolean)
        active = at
        If Not extend Then anchor = at
    End Sub

    Public ReadOnly Property ActivePoint() As VirtualPoint
        Get
            Return Point(active)
        End Get
    End Property

    Public ReadOnly Property TopPoint() As VirtualPoint
        Get
            Return Point(Math.Min(anchor, active))
        End Get
    End Property

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return anchor = active
        End Get
    End Property

    Public ReadOnly Property IsActiveEndGreater() As Boolean
        Get
            Return active > anchor
        End Get
    End Property

    Public ReadOnly Property Text() As String
        Get
            Return All().Substring(Math.Min(anchor, active), Math.Abs(active - anchor))
        End Get
    End Property

    ''' <summary>Replaces the selection with the text and leaves the caret after it.</summary>
    Public Sub Insert(ByVal newText As String, ByVal flags As Integer)
        ' The flags are ignored here and the caret always ends after the new text. Visual Studio's
        ' vsInsertFlags can instead keep the new text selected or collapse before it.
        Dim top As Integer = Math.Min(anchor, active)
        Dim whole As String = All()
        newText = newText.Replace(vbCrLf, vbLf)
        lines.Clear()
        lines.AddRange((whole.Substring(0, top) & newText & whole.Substring(Math.Max(anchor, active))).Split(vbLf(0)))
        MoveTo(top + newText.Length, False)
    End Sub

    Public Sub NewLine(ByVal count As Integer)
        Insert(New String(vbLf(0), count), 0)
    End Sub

    Public Sub Collapse()
        anchor = active
    End Sub

    Public Sub MoveToLineAndOffset(ByVal line As Integer, ByVal column As Integer, ByVal extend As Boolean)
        MoveTo(Offset(line, column), extend)
    End Sub

    ''' <summary>With select, line n without its end, the active point at its end.</summary>
    Public Sub GotoLine(ByVal line As Integer, ByVal [select] As Boolean)
        MoveToLineAndOffset(line, 1, False)
        If [select] Then EndOfLine(True)
    End Sub

    ''' <summary>The active line with its end, the top at its start.</summary>
    Public Sub SelectLine()
        Dim line As Integer = ActivePoint.Line
        MoveToLineAndOffset(line, 1, False)
        If line < lines.Count Then MoveToLineAndOffset(line + 1, 1, True) Else EndOfLine(True)
    End Sub

    Public Sub StartOfLine(ByVal where As EnvDTE.vsStartOfLineOptions, ByVal extend As Boolean)
        Dim line As Integer = ActivePoint.Line
        Dim column As Integer = 1
        If where <> EnvDTE.vsStartOfLineOptions.vsStartOfLineOptionsFirstColumn Then
            column += lines(line - 1).Length - lines(line - 1).TrimStart().Length
        End If
        MoveToLineAndOffset(line, column, extend)
    End Sub

    Public Sub EndOfLine(ByVal extend As Boolean)
        MoveToLineAndOffset(ActivePoint.Line, Integer.MaxValue, extend)
    End Sub

    ''' <summary>Without extend, collapses to the top first.</summary>
    Public Sub LineUp(ByVal extend As Boolean, ByVal count As Integer)
        Dim from As VirtualPoint = If(extend, ActivePoint, TopPoint)
        MoveToLineAndOffset(from.Line - count, from.LineCharOffset, extend)
    End Sub

    Public Sub LineDown(ByVal extend As Boolean, ByVal count As Integer)
        Dim from As VirtualPoint = ActivePoint
        MoveToLineAndOffset(from.Line + count, from.LineCharOffset, extend)
    End Sub

    ''' <summary>Selects the next match of the plain text after the active point.</summary>
    Public Function FindPattern(ByVal pattern As String, ByVal options As Integer, ByRef tags As Object) As Boolean
        ' The options and tags are ignored here, and the search is a plain, case-sensitive match
        ' forward from the active point. Visual Studio's FindPattern follows its vsFindOptions,
        ' such as regular expressions, case and direction.
        Dim at As Integer = All().IndexOf(pattern, active)
        If at < 0 Then Return False
        MoveTo(at, False)
        MoveTo(at + pattern.Length, True)
        Return True
    End Function

    ''' <summary>Edit.GotoBrace: from a brace just before or at the caret to its partner.</summary>
    Public Sub GotoBrace()
        Const braces As String = "{}()[]"
        Dim whole As String = All()
        Dim at As Integer = active - 1
        If at < 0 OrElse braces.IndexOf(whole(at)) Mod 2 <> 1 Then at = active
        If at >= whole.Length OrElse braces.IndexOf(whole(at)) < 0 Then Exit Sub
        Dim brace As Char = whole(at)
        Dim forward As Boolean = braces.IndexOf(brace) Mod 2 = 0
        Dim partner As Char = braces(braces.IndexOf(brace) + If(forward, 1, -1))
        Dim depth As Integer = 0
        Do While at >= 0 AndAlso at < whole.Length
            If whole(at) = brace Then depth += 1
            If whole(at) = partner Then depth -= 1
            If depth = 0 Then
                ' Before an opening brace, after a closing one.
                MoveTo(If(forward, at + 1, at), False)
                Exit Sub
            End If
            at += If(forward, 1, -1)
        Loop
    End Sub
End Class
