Namespace AssemblyResolving
Partial Friend Class AssemblyResolver

    ''' <summary>
    ''' AssemblyResolve handler: returns the assembly kept in _assemblies under the normalized
    ''' name, else loads it from the entry assembly's embedded resource named after it
    ''' ("Name.dll" or "Name", matched case-insensitively at the end of the resource name) and
    ''' keeps it. Returns Nothing when neither holds it, so the runtime goes on with its own error.
    ''' </summary>
    Private Shared Function ResolveAssembly(ByVal sender As Object, ByVal e As ResolveEventArgs) As Reflection.Assembly
        Dim name As String = NormalizeAssemblyName(e.Name)
        SyncLock _assemblies
            If _assemblies.ContainsKey(name) Then
                Return CType(_assemblies(name), Reflection.Assembly)
            End If
            Dim host As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
            If host Is Nothing Then Return Nothing
            For Each resourceName As String In host.GetManifestResourceNames()
                If resourceName.EndsWith(name & ".dll", StringComparison.OrdinalIgnoreCase) OrElse
                   resourceName.EndsWith(name, StringComparison.OrdinalIgnoreCase) Then
                    Using stream As IO.Stream = host.GetManifestResourceStream(resourceName)
                        Dim bytes(CInt(stream.Length) - 1) As Byte
                        Dim read As Integer = 0
                        While read < bytes.Length
                            read += stream.Read(bytes, read, bytes.Length - read)
                        End While
                        Dim loaded As Reflection.Assembly = Reflection.Assembly.Load(bytes)
                        _assemblies(name) = loaded
                        Return loaded
                    End Using
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

End Class
End Namespace
