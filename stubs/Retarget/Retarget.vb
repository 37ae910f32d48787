' Build step, not part of the program: usage Retarget <folder> <assembly file>...
' Every type reference in namespace System.Data.OleDb (System.Management) of the named assemblies
' is pointed at the stand-in assembly OleDbStub (ManagementStub) in the same folder, and
' System.Diagnostics.Process at ShellStub.Process in ShellStub (in the program only: the tests start
' real processes).
Imports Mono.Cecil

Module Retarget
    Private ReadOnly Stubs As New Dictionary(Of String, String) From {
        {"System.Data.OleDb", "OleDbStub"}, {"System.Management", "ManagementStub"}}
    Private ReadOnly Types As New Dictionary(Of String, String) From {{"System.Diagnostics.Process", "ShellStub"}}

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
                    Dim stub As String = Nothing
                    If name.EndsWith(".exe") AndAlso Types.TryGetValue(outer.FullName, stub) Then
                        outer.Namespace = stub
                    ElseIf Not Stubs.TryGetValue(ns, stub) OrElse outer.Scope.Name = stub Then
                        Continue For
                    End If
                    Dim target = m.AssemblyReferences.FirstOrDefault(Function(r) r.Name = stub)
                    If target Is Nothing Then
                        target = New AssemblyNameReference(stub, New Version(1, 0, 0, 0))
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
