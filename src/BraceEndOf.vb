''' <summary>
''' Adds a trailing comment after a closing brace in C/C++ and C# documents that repeats the header
''' of the statement opening that block. setApplicationObject must be called first. run turns the
''' feature on or off and saves that state in the current user's registry. doEvent is handed each
''' text change as a start point, end point and hint flags. It moves the editor selection to find
''' the brace, its match and the header text, then puts the caret back, and does nothing while
''' activated is False.
''' </summary>
Public Class BraceEndOf

    Private applicationObject As EnvDTE80.DTE2
    Public activated As Boolean

    'Needed for binding
    Sub setApplicationObject(ByVal appobj As Object)
        ' This must be set before run or doEvent is called, since both use applicationObject.
        applicationObject = appobj
    End Sub


    Sub run()
        'Toggle Activated state
        activated = Not activated

        'Update the registry
        Dim settingsKey As Microsoft.Win32.RegistryKey = _
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey( _
        applicationObject.RegistryRoot + "\AddIns\Mibera.Tools")
        ' In VB, CInt(True) is -1, so the stored value is -1 when on and 0 when off.
        settingsKey.SetValue("BraceEndOf", CInt(activated))
        settingsKey.Close()

    End Sub

    Sub doEvent(ByVal StartPoint As EnvDTE.TextPoint, ByVal EndPoint As EnvDTE.TextPoint, ByVal Hint As Integer)
        Dim Selection As EnvDTE.TextSelection = applicationObject.ActiveDocument.Selection

        'only do something, if activated
        If Not activated Then Exit Sub

        If Not (applicationObject.ActiveWindow.Document.Language = "C/C++") And Not _
      (applicationObject.ActiveWindow.Document.Language = "CSharp") Then
            Exit Sub
        End If


        ' Multi-line changes, replace-all and find operations are ignored, so only single-line
        ' edits can lead to an insertion.
        If (Hint And EnvDTE.vsTextChanged.vsTextChangedMultiLine) <> 0 Then
            Debug.WriteLine("multiline changed")
            Exit Sub
        End If

        If (Hint And EnvDTE.vsTextChanged.vsTextChangedReplaceAll) <> 0 Then
            Debug.WriteLine("replace all")
            Exit Sub
        End If


        If (Hint And EnvDTE.vsTextChanged.vsTextChangedFindStarting) <> 0 Then
            Debug.WriteLine("find")
            Exit Sub
        End If


        Dim tmp As String
        Dim index As Integer
        Dim activeline As Integer = Selection.ActivePoint.Line
        Dim activecol As Integer = Selection.ActivePoint.LineCharOffset

        If activeline - 1 = StartPoint.Line Then

            Selection.GotoLine(StartPoint.Line, True)

            ' GotoLine with True selects the whole line, so this tests whether that line holds a
            ' "}".
            If Selection.Text.IndexOf("}") >= 0 Then
                Selection.Collapse()


                If Selection.ActivePoint.Line = StartPoint.Line Then
                    Selection.SelectLine()

                    ' Nothing may follow the last brace. For "} else {", LastIndexOf gives 0, and
                    ' 0 + 1 < 8, so the method leaves without inserting.
                    tmp = Selection.Text.TrimEnd()

                    'Check what's on the same line after brace
                    If tmp.Trim().LastIndexOf("}") + 1 < tmp.Trim().Length Then
                        Debug.WriteLine("text after closing brace")
                        Selection.MoveToLineAndOffset(activeline, activecol)
                        Exit Sub
                    Else
                        Selection.Collapse()
                        Selection.GotoLine(StartPoint.Line, False)
                        Selection.FindPattern("}", EnvDTE.vsFindOptions.vsFindOptionsNone, Nothing)
                    End If

                    Dim braceline As Integer = Selection.ActivePoint.Line
                    Dim bracecolumn As Integer = Selection.ActivePoint.LineCharOffset

                    ' Edit.GotoBrace moves the selection to the matching "{", so the active point
                    ' now marks the line of the opening brace.
                    applicationObject.ExecuteCommand("Edit.GotoBrace", "")

                    'Get max number of lines from Registry
                    Dim SettingsKey As Microsoft.Win32.RegistryKey = _
                    Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                    applicationObject.RegistryRoot + "\AddIns\Mibera.Tools", False)

                    ' The line limit is 8 when the value is missing.
                    Dim MaxLines As Integer = CType( _
                        SettingsKey.GetValue("BraceEndOfLines", 8), Integer)
                    SettingsKey.Close()


                    If braceline - 2 <= Selection.ActivePoint.Line Then
                        Debug.WriteLine("no matching brace found or matching braces too near")

                        Selection.MoveToLineAndOffset(activeline, activecol)
                        Exit Sub
                    End If

                    index = -1
                    tmp = Selection.Text

                    Selection.SelectLine()
                    ' The header text is built from the opening brace's trimmed line, and
                    ' everything from the last "{" on is cut away. For example, "if (a) {" becomes
                    ' "if (a) ".
                    tmp = Selection.Text.Trim + tmp
                    If tmp.LastIndexOf("{") >= 0 Then tmp = tmp.Substring(0, tmp.LastIndexOf("{"))

                    ' A "}" in the header text means the block does not start with a searchable
                    ' statement, so the method gives up.
                    If tmp.IndexOf("}") >= 0 Then
                        Debug.WriteLine("closing bracket found instead of if, while, for or switch")
                        Selection.MoveToLineAndOffset(activeline, activecol)
                        Exit Sub
                    End If

                    index = KeywordIndex(tmp, "if")
                    If index < 0 Then
                        index = KeywordIndex(tmp, "while")
                        If index < 0 Then
                            index = KeywordIndex(tmp, "for")
                            If index < 0 Then
                                index = KeywordIndex(tmp, "switch")
                                If index < 0 Then
                                    index = KeywordIndex(tmp, "case")
                                End If
                            End If
                        End If
                    End If

                    While index < 0 And Selection.TopPoint.Line > 1
                        Selection.LineUp(False)
                        Selection.SelectLine()
                        tmp = Selection.Text.Trim + tmp

                        If tmp.LastIndexOf("{") >= 0 Then tmp = tmp.Substring(0, tmp.LastIndexOf("{"))
                        ' Finding "else" or "}" while walking upward ends the search, and nothing
                        ' is inserted.
                        If tmp.IndexOf("}") >= 0 Or KeywordIndex(tmp, "else") >= 0 Then
                            Debug.WriteLine("closing bracket found instead of if, while, for or switch")
                            Selection.MoveToLineAndOffset(activeline, activecol)
                            Exit Sub
                        End If

                        index = KeywordIndex(tmp, "if")
                        If index < 0 Then
                            index = KeywordIndex(tmp, "while")
                            If index < 0 Then
                                index = KeywordIndex(tmp, "for")
                                If index < 0 Then
                                    index = KeywordIndex(tmp, "switch")
                                End If
                            End If
                        End If
                    End While

                    If index < 0 Then
                        Debug.WriteLine("no if, while, for or switch statement found")
                        Selection.MoveToLineAndOffset(activeline, activecol)
                        Exit Sub
                    End If
                    ' Text before the keyword is dropped, so "else if (a) " becomes "if (a)" after
                    ' trimming.
                    tmp = tmp.Substring(index)
                    tmp = tmp.Trim()
                    Debug.WriteLine(tmp)

                    ' The text goes in at the position saved for the closing brace, so "}" becomes
                    ' "} // if (a)". The caret then returns to the spot the user left.
                    Selection.MoveToLineAndOffset(braceline, bracecolumn)
                    Selection.Insert(" // ")
                    Selection.Insert(tmp)
                    Selection.MoveToLineAndOffset(activeline, activecol)
                Else
                    Debug.WriteLine("no closing brace found")
                    Selection.MoveToLineAndOffset(activeline, activecol)
                End If
            Else
                Debug.WriteLine("no closing brace found")
                Selection.MoveToLineAndOffset(activeline, activecol)
            End If
        Else
            ' The selection has not moved on this path, so the caret needs no restoring.
            Debug.WriteLine("wrong move from line")
        End If
    End Sub

    ' Where the keyword stands as a whole word, or -1, so "if" in "diff" is not taken.
    Private Function KeywordIndex(ByVal text As String, ByVal keyword As String) As Integer
        ' Only the first whole-word match counts, and the keyword is inserted into the pattern
        ' exactly as given.
        Dim found As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(text, "\b" & keyword & "\b")
        If found.Success Then Return found.Index
        Return -1
    End Function
End Class
