Imports EnvDTE
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Checks what loading the add-in does: which commands it registers, how QueryStatus answers for
''' its own and for other command names, and that the BraceEndOf command toggles its registry
''' setting.
''' </summary>
Public Class ConnectTests
    <Fact>
    Public Sub LoadingRegistersTheCommandsThatQueryStatusAnswersFor()
        Dim host As VsHost.Host = NewHost(False)
        Dim target As IDTCommandTarget = CType(host.AddIn, IDTCommandTarget)
        Dim status As vsCommandStatus

        ' The prefix is stripped so the short names compare in registration order.
        Assert.Equal({"Doxygen", "DoxygenProject", "DoxyComment", "LineCounter", "UserType", "UserTypeDelete", "BraceEndOf"}, host.Dte.Commands.Names.ConvertAll(Function(n) n.Replace("Mibera.Tools.", "")))
        target.QueryStatus("Mibera.Tools.UserType", vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(vsCommandStatus.vsCommandStatusSupported Or vsCommandStatus.vsCommandStatusEnabled, status)
        ' Reset here so the next assertion shows that a name outside Mibera.Tools gets no status
        ' flags.
        status = 0
        target.QueryStatus("Other.Tools.UserType", vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(0, CInt(status))
        Assert.False(host.Run("Nope"))
    End Sub

    <Fact>
    Public Sub BraceEndOfCommandFlipsItsRegistryValue()
        Dim host As VsHost.Host = NewHost(False)

        host.Run("BraceEndOf")
        ' NewHost stored CInt(False), which is 0, and CInt(True) is -1 in VB, so two runs take the
        ' value from 0 to -1 and back to 0.
        Assert.Equal(-1, Registry.GetValue(SettingsKey, "BraceEndOf", Nothing))
        host.Run("BraceEndOf")
        Assert.Equal(0, Registry.GetValue(SettingsKey, "BraceEndOf", Nothing))
    End Sub
End Class
