' Collects the names of classes, structs, functions and macros from every project in the open
' solution into a temporary usertype.dat beside the solution file, loads it as user keywords, and
' then deletes it. run walks each project's code model with a queue, so namespace members are
' reached too. delete clears the keywords by loading a file that holds only an empty line.
' setApplicationObject must be called first, because both methods read the solution path from the
' stored object.
Imports System.IO
Imports EnvDTE

Public Class UserType
    Private applicationObject As EnvDTE80.DTE2

    Public Sub setApplicationObject(ByVal appobj As EnvDTE80.DTE2)
        applicationObject = appobj
    End Sub

    Public Sub delete()
        Dim outfile As StreamWriter
        Dim filename As String
        Try
            ' File.Delete does not raise when the file is absent, and any other failure here is
            ' ignored.
            filename = Path.GetDirectoryName(applicationObject.Solution.FullName) + "\usertype.dat"
            File.Delete(filename)
        Catch
        End Try
        Try
            outfile = File.CreateText(filename)
            ' The file holds one blank line and no names, so the refresh replaces the earlier
            ' keywords with nothing.
            outfile.WriteLine("")
            outfile.Close()
            ' VCLanguageManager is not a member of DTE2's declared type, so CObj makes the call
            ' bind late at run time.
            CObj(applicationObject).VCLanguageManager.RefreshUserKeywords(filename)
            File.Delete(filename)
        Catch e As Exception
            Debug.WriteLine(e.Message)
        End Try
    End Sub

    Public Sub run()
        Try
            If applicationObject.Solution.Count < 1 Then
                Debug.WriteLine("You must have a C++ project as the first project in the solution.")
                Exit Sub
            End If
            Dim filename As String = Path.GetDirectoryName(applicationObject.Solution.FullName) + "\usertype.dat"
            If File.Exists(filename) Then File.Delete(filename)
            Dim outfile As StreamWriter
            outfile = File.CreateText(filename)
            Try
                For Each proj As Project In applicationObject.Solution
                    ' A project whose code model cannot be read is skipped, and the remaining
                    ' projects are still scanned.
                    Try
                        ' Namespaces hand their members on to this queue, so the names declared in them
                        ' count too.
                        Dim elements As New Queue(Of CodeElement)(proj.CodeModel.CodeElements.Cast(Of CodeElement)())
                        ' Scanning is breadth-first: for a top-level namespace N holding class A,
                        ' followed by class B, the queue goes [N, B], then [B, A], so B is written
                        ' before A.
                        While elements.Count > 0
                            Dim element As CodeElement = elements.Dequeue()
                            Try
                                If element.Kind = vsCMElement.vsCMElementClass Then
                                    outfile.WriteLine(element.Name)
                                ElseIf element.Kind = vsCMElement.vsCMElementStruct Then
                                    outfile.WriteLine(element.Name)
                                ElseIf element.Kind = vsCMElement.vsCMElementFunction Then
                                    outfile.WriteLine(element.Name)
                                ElseIf element.Kind = vsCMElement.vsCMElementMacro Then
                                    outfile.WriteLine(element.Name)
                                ElseIf element.Kind = vsCMElement.vsCMElementNamespace Then
                                    ' Only namespace children are queued, so names declared inside
                                    ' classes or structs are never written.
                                    For Each member As CodeElement In element.Children
                                        elements.Enqueue(member)
                                    Next
                                End If
                            Catch
                            End Try
                        End While
                    Catch
                    End Try
                Next
            Catch
            End Try
            ' The writer is closed before the refresh, so every name is in the file when it is
            ' read.
            outfile.Close()
            CObj(applicationObject).VCLanguageManager.RefreshUserKeywords(filename)
            File.Delete(filename)
        Catch e As Exception
            MsgBox(e.Message)
        End Try
    End Sub
End Class
