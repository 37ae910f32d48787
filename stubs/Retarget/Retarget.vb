' Build step, not part of the program: usage Retarget <folder> <assembly file>...
' Every type reference in namespace System.Data.OleDb (System.Management) of the named assemblies
' is pointed at the stand-in assembly OleDbStub (ManagementStub) in the same folder.
Imports Mono.Cecil

Module Retarget
    Private ReadOnly Stubs As New Dictionary(Of String, String) From {
        {"System.Data.OleDb", "OleDbStub"}, {"System.Management", "ManagementStub"}}

    Function Main(ByVal args() As String) As Integer
        Dim resolver As New DefaultAssemblyResolver()
        resolver.AddSearchDirectory(args(0))
        For Each name In args.Skip(1)
            Dim path = IO.Path.Combine(args(0), name)
            If Not IO.File.Exists(path) Then Continue For
            Dim changed = False
            Using asm = AssemblyDefinition.ReadAssembly(path, New ReaderParameters With {.ReadWrite = True, .AssemblyResolver = resolver})
                Dim m = asm.MainModule
                For Each t In m.GetTypeReferences().ToList()
                    Dim ns = t.Namespace
                    Dim outer = t
                    While outer.DeclaringType IsNot Nothing
                        outer = outer.DeclaringType
                        ns = outer.Namespace
                    End While
                    If Not Stubs.ContainsKey(ns) OrElse outer.Scope.Name = Stubs(ns) Then Continue For
                    Dim target = m.AssemblyReferences.FirstOrDefault(Function(r) r.Name = Stubs(ns))
                    If target Is Nothing Then
                        target = New AssemblyNameReference(Stubs(ns), New Version(1, 0, 0, 0))
                        m.AssemblyReferences.Add(target)
                    End If
                    outer.Scope = target
                    changed = True
                Next
                If changed Then asm.Write()
            End Using
            Console.WriteLine("Retarget " & name & If(changed, ": retargeted", ": unchanged"))
        Next
        Return 0
    End Function
End Module
