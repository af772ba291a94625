''' <summary>
''' Tipo de instalación elegido en el paso 3: Servidor también es la monopuesto.
''' </summary>
Public Enum TipoInstalacion
    Servidor
    Cliente
End Enum
