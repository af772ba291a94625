' Asks WMI on the local machine for every Win32_Processor instance and returns its AddressWidth as
' text, which lets a caller tell a 32-bit processor from a 64-bit one.
Namespace Sytaza.ProcesadoaresYSO

    Module Procesadoares

        Public Function ArquitecturaProcesador() As String
            Dim scope = New Management.ManagementScope _
            (String.Format("\\{0}\root\cimv2", Environment.MachineName), New System.Management.ConnectionOptions)

            Dim querystring = _
            New Management.ObjectQuery("SELECT * FROM Win32_processor")

            Dim searcher = New Management.ManagementObjectSearcher(scope, querystring)

            Dim collection As Management.ManagementObjectCollection = searcher.Get()

            Dim resultado As String = ""

            ' With several processors only the last value is kept, and with none the empty string
            ' is returned.
            For Each cpu As Management.ManagementBaseObject In collection

                resultado = cpu.Item("AddressWidth").ToString()
            Next
            collection.Dispose()
            searcher.Dispose()

            Return resultado
        End Function

    End Module

End Namespace
