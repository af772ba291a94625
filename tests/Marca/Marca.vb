' A program for the tests: started under any name, it writes <its name>.marca beside itself.
Module Marca
    Sub Main(ByVal args As String())
        Dim yo As String = Reflection.Assembly.GetEntryAssembly().Location
        IO.File.WriteAllText(yo & ".marca", String.Join(" ", args))
    End Sub
End Module
