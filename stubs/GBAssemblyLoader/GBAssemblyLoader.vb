' Stand-in for the maker's assembly loader library (GBAssemblyLoader), which is not served:
' only the handler that Program registers on AppDomain.AssemblyResolve.
Imports System.Reflection

Public Class GBAssemblyLoader

    ''' <summary>
    ''' Loads the requested assembly when a .dll of its name lies in the program's folder;
    ''' otherwise answers Nothing, so the runtime reports the assembly as missing.
    ''' </summary>
    Public Shared Function GBResolveEventHandler(ByVal sender As Object, ByVal args As ResolveEventArgs) As [Assembly]
        Dim fileAssembly As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, New AssemblyName(args.Name).Name & ".dll")
        If File.Exists(fileAssembly) Then
            Return [Assembly].LoadFrom(fileAssembly)
        End If
        Return Nothing
    End Function

End Class

