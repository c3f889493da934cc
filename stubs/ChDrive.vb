' Stand-in for one member of Visual Basic's run-time library, compiled into the add-in:
' Microsoft.VisualBasic's ChDrive throws on Mono, where paths have no drive letters. There the
' file system has a single root, so there is no drive to change to; where paths have drive
' letters, the library's own ChDrive does the work.
Module FileSystemStandIn
    Public Sub ChDrive(ByVal Drive As String)
        If IO.Path.VolumeSeparatorChar = ":"c Then FileSystem.ChDrive(Drive)
    End Sub
End Module
