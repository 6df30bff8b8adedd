' Build step for builds not for Windows: moves a compiled program's references to the classes of
' System.Data.OleDb over to the OleDb stand-in's assembly and namespace.
' Arguments: the program's assembly, then the stand-in's assembly.
Imports Mono.Cecil

Module Przepnij
    Sub Main(args As String())
        Dim zastepstwo = AssemblyDefinition.ReadAssembly(args(1)).Name
        Using modul = ModuleDefinition.ReadModule(args(0), New ReaderParameters With {.ReadWrite = True, .ReadSymbols = True})
            Dim typy = modul.GetTypeReferences().Where(Function(t) t.Namespace = "System.Data.OleDb").ToList()
            If typy.Count = 0 Then Return
            Dim odwolanie As New AssemblyNameReference(zastepstwo.Name, zastepstwo.Version)
            modul.AssemblyReferences.Add(odwolanie)
            For Each t In typy
                t.Scope = odwolanie
                t.Namespace = "OleDb"
            Next
            modul.Write(New WriterParameters With {.WriteSymbols = True})
        End Using
    End Sub
End Module
