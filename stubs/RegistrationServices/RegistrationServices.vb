' STAND-IN for Windows' COM registration of a .NET DLL (the host's part), which Mono's
' RegistrationServices does not implement (NotImplementedException). The installer helper
' compiles this file, so its "New Runtime.InteropServices.RegistrationServices" lands here. For
' each public COM-visible class that COM can create, it calls the ComRegisterFunction or
' ComUnregisterFunction found on the class or, failing that, its nearest base class, as Windows
' does. It writes no CLSID keys of its own.
Imports System.Reflection

Namespace Global.System.Runtime.InteropServices

    Public Class RegistrationServices

        Public Function RegisterAssembly(ByVal assembly As Assembly, ByVal flags As AssemblyRegistrationFlags) As Boolean
            Return CallUserFunctions(assembly, GetType(ComRegisterFunctionAttribute))
        End Function

        Public Function UnregisterAssembly(ByVal assembly As Assembly) As Boolean
            Return CallUserFunctions(assembly, GetType(ComUnregisterFunctionAttribute))
        End Function

        Private Shared Function CallUserFunctions(ByVal assembly As Assembly, ByVal attribute As Type) As Boolean
            Dim found As Boolean = False

            For Each t As Type In assembly.GetExportedTypes()
                If Not t.IsClass OrElse t.IsAbstract OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing OrElse Not IsComVisible(t) Then Continue For

                Dim current As Type = t
                Dim called As Boolean = False
                While current IsNot Nothing AndAlso Not called
                    For Each m As MethodInfo In current.GetMethods(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                        If m.IsDefined(attribute, False) Then
                            m.Invoke(Nothing, New Object() {t})
                            called = True
                        End If
                    Next
                    current = current.BaseType
                End While
                found = found OrElse called
            Next

            Return found
        End Function

        ' The class's ComVisible, else its assembly's, else visible (Mono has no
        ' Marshal.IsTypeVisibleFromCom).
        Private Shared Function IsComVisible(ByVal t As Type) As Boolean
            Dim visible As ComVisibleAttribute = CType(Attribute.GetCustomAttribute(t, GetType(ComVisibleAttribute)), ComVisibleAttribute)
            If visible Is Nothing Then visible = CType(Attribute.GetCustomAttribute(t.Assembly, GetType(ComVisibleAttribute)), ComVisibleAttribute)
            Return visible Is Nothing OrElse visible.Value
        End Function

    End Class

End Namespace
