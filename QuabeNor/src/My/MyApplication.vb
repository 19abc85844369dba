Imports System.Reflection

Namespace My
    Partial Class MyApplication
        ''' <summary>
        ''' WithEvents lets the Handles clause below subscribe to AssemblyResolve on the current
        ''' domain.
        ''' </summary>
        Private WithEvents MyDomain As AppDomain = AppDomain.CurrentDomain

        ''' <summary>
        ''' Raised only after normal probing fails to find an assembly by name.
        ''' </summary>
        Private Function MyDomain_AssemblyResolve(ByVal sender As [Object], ByVal args As ResolveEventArgs) As Assembly Handles MyDomain.AssemblyResolve
            Return EmbeddedAssembly.GetAssembly(args.Name)
        End Function

        Private Function GetOZEAssembly(ByVal assemblyFullName As String) As Assembly
            Using stream As Object = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(assemblyFullName)
                Dim data As Byte() = New Byte(stream.Length() - 1) {}
                stream.Read(data, 0, data.Length)

                Return Assembly.Load(data)
            End Using
        End Function
    End Class
End Namespace
