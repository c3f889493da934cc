' Stand-in plumbing, not Visual Studio code: Visual Studio hands the add-in COM objects. Here each
' one is a plain class of this host, made into the EnvDTE type of the same name by a Castle class
' proxy whose interceptor forwards each interface call to the class's member of the same name.
Imports System.Reflection
Imports Castle.DynamicProxy

Public Module Proxy
    Private ReadOnly generator As New ProxyGenerator()

    ''' <summary>
    ''' Creates a T that is also the EnvDTE interface named like T, and the EnvDTE80 one named
    ''' like T with a 2 after it where there is one (so DTE is DTE2 too).
    ''' </summary>
    Public Function Make(Of T)(ByVal ParamArray args() As Object) As T
        Dim interfaces As New List(Of Type)
        For Each name As String In {"EnvDTE." & GetType(T).Name, "EnvDTE80." & GetType(T).Name & "2"}
            Dim found As Type = GetType(EnvDTE80.DTE2).Assembly.GetType(name)
            If found Is Nothing Then found = GetType(EnvDTE.DTE).Assembly.GetType(name)
            If found IsNot Nothing Then interfaces.Add(found)
        Next
        Return CType(generator.CreateClassProxy(GetType(T), interfaces.ToArray(), ProxyGenerationOptions.Default, args, New Forwarder()), T)
    End Function

    Private Class Forwarder
        Implements IInterceptor

        Public Sub Intercept(ByVal invocation As IInvocation) Implements IInterceptor.Intercept
            Dim plain As Type = invocation.Proxy.GetType().BaseType
            Dim name As String = invocation.Method.Name
            Dim count As Integer = invocation.Arguments.Length
            Dim member As MethodInfo = Array.Find(plain.GetMethods(), Function(m) m.Name = name AndAlso m.GetParameters().Length = count)
            If member Is Nothing Then Throw New NotImplementedException(plain.Name & "." & name & " is not in the stand-in")
            Try
                invocation.ReturnValue = member.Invoke(invocation.Proxy, invocation.Arguments)
            Catch e As TargetInvocationException
                Throw e.InnerException
            End Try
        End Sub
    End Class
End Module
