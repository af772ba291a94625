' Stand-in for the component installers that the code downloads (vcredist, wic, dotNetFx40,
' CRRuntime, AceRedist). The same program is served under each of those names: run with its
' arguments, it records in the registry what the detection of the component it is named after
' reads, says what it did and exits 0. WIC is detected by a file of the system folder, not by the
' registry, so it records nothing.
Imports Microsoft.Win32

Module Instalador

    Function Main(ByVal args As String()) As Integer
        Dim nombre As String = Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location).ToLower()
        Dim clave As String = Nothing
        Dim valorInstall As Boolean = False
        If nombre.StartsWith("vcredist_") Then
            clave = "SOFTWARE\Microsoft\DevDiv\VC\Servicing\" & If(nombre.Contains("_2011"), "10.0", "8.0") & "\RED\1033"
            valorInstall = True
        ElseIf nombre.StartsWith("dotnetfx40") Then
            clave = "SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full"
            valorInstall = True
        ElseIf nombre.StartsWith("crruntime") Then
            clave = "SOFTWARE\SAP BusinessObjects\Crystal Reports for .NET Framework 4.0\Crystal Reports"
        ElseIf nombre.StartsWith("aceredist") Then
            clave = "SOFTWARE\Microsoft\Office\14.0\Access Connectivity Engine\InstallRoot"
        End If
        If clave IsNot Nothing Then
            Using laClave As RegistryKey = Registry.LocalMachine.CreateSubKey(clave)
                If valorInstall Then laClave.SetValue("Install", 1, RegistryValueKind.DWord)
            End Using
        End If
        Console.WriteLine(nombre & " " & String.Join(" ", args) & " -> " & If(clave, "(nada)"))
        Return 0
    End Function

End Module
