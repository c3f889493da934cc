Imports EnvDTE
Imports EnvDTE80

''' <summary>
''' Flattens a project's nested item tree into a list of file paths that exist on disk.
''' </summary>
Public Class FileList
    Public list As ArrayList
    Public Sub New()
        list = New ArrayList()
    End Sub
    ''' <summary>
    ''' Walks the tree depth-first, adding each item's path before recursing into its children, so
    ''' files inside folders follow their parent. Folder items fail File.Exists and are skipped, but
    ''' their children are still visited. A path reached twice is added twice. A Nothing collection
    ''' ends that branch.
    ''' </summary>
    Public Sub Build(ByVal projectItems As ProjectItems)
        If projectItems Is Nothing Then
            Return
        End If
        Dim projectItem As ProjectItem
        Dim s As String

        For Each projectItem In projectItems
            s = projectItem.FileNames(0)
            If IO.File.Exists(s) Then
                list.Add(s)
            End If
            Build(projectItem.ProjectItems)
        Next
    End Sub
End Class
Public Class LineCounter
    Private applicationObject As DTE2

    ''' <summary>
    ''' Must be called before run, which dereferences the stored object for the solution path,
    ''' status bar and navigation.
    ''' </summary>
    Public Sub setApplicationObject(ByVal appobj As DTE2)
        Me.applicationObject = appobj
    End Sub
    Public Sub run()
        Try
            ' Counters exist at three levels: per-file (codelines etc.), per-project (nCodeTotal
            ' etc.) and solution-wide (totalcodelines etc.). Each level is added into the next
            ' once it is finished.
            Dim totalcodelines, totalcommentedlines, totalblanklines, totallines As Long
            Dim codelines, commentedlines, blanklines, lines As Long
            Dim s As String
            Dim proj As EnvDTE.Project
            Dim f As System.IO.StreamWriter
            Dim sr As System.IO.StreamReader
            Dim ePercent As Double
            Dim nCodeTotal, nCommentTotal, nBlankTotal, nLineTotal, nFileCount, nSolutionFiles As Long
            totalcodelines = 0
            totalblanklines = 0
            totalcommentedlines = 0
            totallines = 0
            nSolutionFiles = 0
            Try
                ' CreateDirectory does nothing if Doc already exists. Any error is swallowed here,
                ' so a failure surfaces at CreateText below and lands in the outer Catch.
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(applicationObject.Solution.FullName) & "\Doc")
            Catch

            End Try
            Try
            Catch
                If IO.File.Exists(IO.Path.GetDirectoryName(applicationObject.Solution.FullName) & "\Doc\linestat.html") Then
                    IO.File.Delete(IO.Path.GetDirectoryName(applicationObject.Solution.FullName) & "\Doc\linestat.html")
                End If
            End Try
            ' CreateText replaces any earlier report, so each run starts a fresh page.
            f = IO.File.CreateText(IO.Path.GetDirectoryName(applicationObject.Solution.FullName) & "\Doc\linestat.html")
            f.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" >")
            f.WriteLine("<html><head><title>Solution Statistics</title><meta http-equiv=""Content-Type"" content=""text/html; charset=iso-8859-1""></head>")
            f.WriteLine("<body><h1>" & IO.Path.GetFileNameWithoutExtension(applicationObject.Solution.FullName) & "</h1>")
            Try
                For Each proj In applicationObject.Solution
                    ' Project totals are reset for each project, so each project table and its
                    ' total row stand alone.
                    nCodeTotal = 0
                    nLineTotal = 0
                    nCommentTotal = 0
                    nFileCount = 0
                    nBlankTotal = 0
                    f.WriteLine("<h2>" & IO.Path.GetFileNameWithoutExtension(proj.Name) & "</h2>")
                    f.WriteLine("<table border=1 cellspacing=3 cellpadding=0><tr bgcolor=#bbffff><td>Filename</td><td>code lines</td><td>commented lines</td><td>code and comments</td><td>blank lines</td><td>comment code ratio</td></tr>")
                    If Not proj.ProjectItems Is Nothing Then
                        Dim fl As FileList = New FileList()
                        fl.Build(proj.ProjectItems)
                        For Each s In fl.list
                            If Not IsCode(s) Then Continue For
                            codelines = 0
                            commentedlines = 0
                            blanklines = 0
                            lines = 0
                            Dim bInComment As Boolean
                            bInComment = False
                            Try
                                sr = IO.File.OpenText(s)
                            Catch
                                Continue For ' in some cases, involving things like templates, the file might not exist.
                            End Try
                            ' The file name must be used here and at the row start below, because
                            ' s is reused for each line's text once reading begins.
                            applicationObject.StatusBar.Text = "building stats for " & s
                            nFileCount = (nFileCount + 1)
                            System.Diagnostics.Debug.WriteLine(s)
                            f.WriteLine("<tr><td>" & IO.Path.GetFileName(s) & "</td>")
                            While sr.Peek() > -1
                                s = sr.ReadLine()
                                s = s.Trim()
                                lines = lines + 1
                                If s.IndexOf("/*") >= 0 Then
                                    If s.IndexOf("//") >= 0 Then
                                        If s.IndexOf("//") > s.IndexOf("/*") Then
                                            bInComment = True
                                        End If
                                    Else
                                        bInComment = True
                                    End If
                                End If
                                If bInComment Then
                                    If s.IndexOf("*/") >= 0 Then bInComment = False
                                    commentedlines = commentedlines + 1
                                End If
                                If s.IndexOf("//") >= 0 And Not bInComment Then commentedlines = (commentedlines + 1)

                                ' Because s is trimmed, a // at index 0 means the whole line is a
                                ' comment and it is not counted as code. A // later on the line,
                                ' as in "x = 1; // note", leaves it counted as both code and
                                ' comment.
                                If (s.IndexOf("//") > 0 Or s.IndexOf("//") < 0) And Not bInComment Then
                                    If s.Length > 0 Then codelines = (codelines + 1) ' do not count lines where the // is the first item as code lines
                                End If
                                ' Blank lines inside a block comment are counted as commented, not
                                ' blank.
                                If s.Length = 0 And Not bInComment Then blanklines = (blanklines + 1)
                            End While
                            sr.Close()
                            ' Ratio of commented to code lines. For example, 10 commented and 40
                            ' code lines gives 0.25, shown as "0.25".
                            ePercent = commentedlines / codelines
                            ' The "code and comments" column is the overlap. A 3-line file with "x
                            ' = 1; // note", one blank line and "y = 2;" has 2 code, 1 commented
                            ' and 1 blank, so 2+1+1-3 = 1 line that is both.
                            f.WriteLine("<td  align=right>" & codelines.ToString("#####0") & "</td><td  align=right>" & commentedlines.ToString("#####0") & "</td><td  align=right>" & (codelines + commentedlines + blanklines - lines).ToString("#####0") & "</td><td  align=right>" & blanklines.ToString("#####0") & "</td><td  align=right>" & ePercent.ToString("#####0.00") & "</td>")
                            f.WriteLine("</tr>")
                            nCodeTotal = (nCodeTotal + codelines)
                            nCommentTotal = (nCommentTotal + commentedlines)
                            nBlankTotal = (nBlankTotal + blanklines)
                            nLineTotal = (nLineTotal + lines)
                        Next
                    End If
                    ' Same ratio and overlap formulas as the file row, applied to the project
                    ' sums.
                    ePercent = nCommentTotal / nCodeTotal
                    f.WriteLine("<tr bgcolor=#bbbbbb><td>Project Total (" & nFileCount.ToString("######0") & " files)</td><td  align=right>" & nCodeTotal.ToString("#####0") & "</td><td  align=right>" & nCommentTotal.ToString("#####0") & "</td><td  align=right>" & (nCodeTotal + nCommentTotal + nBlankTotal - nLineTotal).ToString("#####0") & "</td><td  align=right>" & nBlankTotal.ToString("#####0") & "</td><td  align=right>" & ePercent.ToString("#####0.00") & "</td>")
                    f.WriteLine("</tr>")
                    f.WriteLine("</table>")
                    totalcodelines = (totalcodelines + nCodeTotal)
                    totalcommentedlines = (totalcommentedlines + nCommentTotal)
                    totalblanklines = (totalblanklines + nBlankTotal)
                    totallines = (totallines + nLineTotal)
                    nSolutionFiles = (nSolutionFiles + nFileCount)
                Next
            Catch

            End Try
            Try
                ' Solution-wide figures use the sums carried over from each completed project.
                ePercent = totalcommentedlines / totalcodelines
                f.WriteLine("<h2>Solution Total</h2>")
                f.WriteLine("<table border=1 cellspacing=3 cellpadding=0><tr bgcolor=#bbffff><td>Files</td><td>code lines</td><td>commented lines</td><td>code and comments</td><td>blank lines</td><td>comment code ratio</td></tr>")
                f.WriteLine("<tr bgcolor=#bbbbbb><td>Solution Total (" & nSolutionFiles.ToString("######0") & " files)</td><td  align=right>" & totalcodelines.ToString("#####0") & "</td><td  align=right>" & totalcommentedlines.ToString("#####0") & "</td><td  align=right>" & (totalcodelines + totalcommentedlines + totalblanklines - totallines).ToString("#####0") & "</td><td  align=right>" & totalblanklines.ToString("#####0") & "</td><td  align=right>" & ePercent.ToString("#####0.00") & "</td>")
                f.WriteLine("</body>")
                f.Close()
                applicationObject.ItemOperations.Navigate(IO.Path.GetDirectoryName(applicationObject.Solution.FullName) & "\Doc\linestat.html", EnvDTE.vsNavigateOptions.vsNavigateOptionsNewWindow)
            Catch
                ' The writer is closed on failure so the partial report is flushed and the file
                ' released, but the page is not opened.
                f.Close()
            End Try
        Catch ex As Exception
            ' Any error outside the inner handlers, such as a missing application object or an
            ' unwritable report path, goes only to debug output.
            System.Diagnostics.Debug.WriteLine(ex.Message)
            System.Diagnostics.Debug.WriteLine(ex.StackTrace)
        End Try
    End Sub

    Public Sub DoAllFilesInProject(ByVal projectItems As ProjectItems)

    End Sub
    ''' <summary>
    ''' Accepts a path only if its extension, lowercased, is one of seven listed ones, so ".CPP"
    ''' matches. A path with no extension gives an empty string and is rejected.
    ''' </summary>
    Public Function IsCode(ByVal s As String) As Boolean
        Dim ext As String
        ext = IO.Path.GetExtension(s)
        ext = ext.ToLower()
        IsCode = False
        If ext = ".cpp" Then IsCode = True
        If ext = ".c" Then IsCode = True
        If ext = ".h" Then IsCode = True
        If ext = ".hpp" Then IsCode = True
        If ext = ".def" Then IsCode = True
        If ext = ".idl" Then IsCode = True
        If ext = ".cs" Then IsCode = True
    End Function
End Class
