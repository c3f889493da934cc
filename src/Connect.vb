Imports Extensibility
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.Win32

''' <summary>
''' The add-in class that Visual Studio creates and connects. It creates the tools, registers
''' their commands and runs them when Visual Studio asks.
''' </summary>
<System.Runtime.InteropServices.ProgId("Mibera.Tools")> _
Public Class Connect
    Implements IDTExtensibility2
    Implements IDTCommandTarget

    ''' <summary>
    ''' The prefix of every full command name and the key under AddIns that holds the BraceEndOf
    ''' setting. QueryStatus and Exec match names such as Mibera.Tools.Doxygen against it, so it has
    ''' to equal the ProgId attribute.
    ''' </summary>
    Private Const progId As String = "Mibera.Tools"
    ''' <summary>
    ''' Each name here is registered in OnConnection and reported enabled by QueryStatus. Exec runs
    ''' it only if its Select Case has a matching branch; a listed name with no branch comes back
    ''' with handled False.
    ''' </summary>
    Private ReadOnly commandNames As String() = {"Doxygen", "DoxygenProject", "DoxyComment", "LineCounter", "UserType", "UserTypeDelete", "BraceEndOf"}

    Private applicationObject As DTE2
    Private doxygen As Doxygen
    Private lineCounter As LineCounter
    Private userType As UserType
    Private braceEndOf As BraceEndOf
    ' Kept in a field so the event source stays alive while the add-in is connected.
    Private textEditorEvents As TextEditorEvents

    ''' <summary>
    ''' The steps run in a needed order. Each tool gets the DTE before any command can reach it, and
    ''' braceEndOf exists before its doEvent is attached to LineChanged.
    ''' </summary>
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As ext_ConnectMode, ByVal addInInst As Object, ByRef custom As Array) Implements IDTExtensibility2.OnConnection
        applicationObject = CType(application, DTE2)

        doxygen = New Doxygen()
        doxygen.setApplicationObject(applicationObject)
        lineCounter = New LineCounter()
        lineCounter.setApplicationObject(applicationObject)
        userType = New UserType()
        userType.setApplicationObject(applicationObject)
        braceEndOf = New BraceEndOf()
        braceEndOf.setApplicationObject(applicationObject)
        ' The value is written by BraceEndOf.run; a missing value reads as off.
        braceEndOf.activated = CBool(Registry.GetValue("HKEY_CURRENT_USER\" + applicationObject.RegistryRoot + "\AddIns\" + progId, "BraceEndOf", 0))

        For Each name As String In commandNames
            ' A command that is already registered from an earlier start throws here and is kept.
            Try
                ' One string serves as the name, button text and tooltip. The command is stored as
                ' the add-in's ProgID, a dot and this name, which is the form QueryStatus and Exec
                ' compare.
                applicationObject.Commands.AddNamedCommand(CType(addInInst, AddIn), name, name, name, True, 0, Nothing)
            Catch
            End Try
        Next

        ' A Nothing filter subscribes to line changes in every document rather than one.
        textEditorEvents = applicationObject.Events.TextEditorEvents(Nothing)
        AddHandler textEditorEvents.LineChanged, AddressOf braceEndOf.doEvent
    End Sub

    Public Sub OnDisconnection(ByVal disconnectMode As ext_DisconnectMode, ByRef custom As Array) Implements IDTExtensibility2.OnDisconnection
    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As Array) Implements IDTExtensibility2.OnAddInsUpdate
    End Sub

    Public Sub OnStartupComplete(ByRef custom As Array) Implements IDTExtensibility2.OnStartupComplete
    End Sub

    Public Sub OnBeginShutdown(ByRef custom As Array) Implements IDTExtensibility2.OnBeginShutdown
    End Sub

    Public Sub QueryStatus(ByVal commandName As String, ByVal neededText As vsCommandStatusTextWanted, ByRef status As vsCommandStatus, ByRef commandText As Object) Implements IDTCommandTarget.QueryStatus
        ' For Mibera.Tools.LineCounter, the first 13 characters are dropped to give LineCounter,
        ' which is found, so the command is supported and enabled. For a name outside this add-in,
        ' status is left as the caller passed it.
        If commandName.StartsWith(progId + ".") AndAlso Array.IndexOf(commandNames, commandName.Substring(progId.Length + 1)) >= 0 Then
            status = vsCommandStatus.vsCommandStatusSupported Or vsCommandStatus.vsCommandStatusEnabled
        End If
    End Sub

    ''' <summary>
    ''' handled stays False for any option but DoDefault and for a name without a branch, so Visual
    ''' Studio knows the command was not run here.
    ''' </summary>
    Public Sub Exec(ByVal commandName As String, ByVal executeOption As vsCommandExecOption, ByRef varIn As Object, ByRef varOut As Object, ByRef handled As Boolean) Implements IDTCommandTarget.Exec
        handled = False
        If executeOption <> vsCommandExecOption.vsCommandExecOptionDoDefault Then Exit Sub
        handled = True
        Select Case commandName
            Case progId + ".Doxygen"
                doxygen.run()
            Case progId + ".DoxygenProject"
                doxygen.runOnProject()
            Case progId + ".DoxyComment"
                doxygen.insertComments()
            Case progId + ".LineCounter"
                lineCounter.run()
            Case progId + ".UserType"
                userType.run()
            Case progId + ".UserTypeDelete"
                userType.delete()
            Case progId + ".BraceEndOf"
                braceEndOf.run()
            Case Else
                handled = False
        End Select
    End Sub
End Class
