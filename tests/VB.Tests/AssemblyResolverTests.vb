Imports System.Reflection

''' <summary>AssemblyResolver.ResolveAssembly behind AppDomain.AssemblyResolve.</summary>
Public Class AssemblyResolverTests

    <Fact>
    Public Sub Register_ResolvesKnownNameWhateverItsVersion_UnknownNameStillFails()
        Dim resolverType As Type = GetType(Weldazo.Windows.Forms.SelectionIndex).Assembly.GetType("AssemblyResolving.AssemblyResolver")
        Dim known As Hashtable = CType(resolverType.GetField("_assemblies", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable)
        known("Embedded.Sample") = GetType(AssemblyResolverTests).Assembly
        AssemblyResolving.AssemblyResolver.Register()

        Assert.Same(GetType(AssemblyResolverTests).Assembly, Assembly.Load("Embedded.Sample, Version=9.9.9.9, Culture=neutral"))
        Assert.Throws(Of IO.FileNotFoundException)(Function() Assembly.Load("Not.Embedded.Anywhere"))
    End Sub

End Class
