Option Strict On
Option Explicit On

Public Class DoxyDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub generatewinhelp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generatewinhelp.CheckedChanged
        ' Only switches HTML on; unchecking WinHelp later leaves HTML checked.
        If generatewinhelp.Checked Then
            generatehtml.Checked = True
        End If
    End Sub
End Class
