' Two parallel enums number each language 0 to 7 in the same order, so a name and its code share
' one value.
Namespace Sytaza.Traductor
Public Enum enmLenguajesNombres
    English = 0
    Español = 1
    Galego = 2
    Deutsch = 3
    Português = 4
    Italiano = 5
    Français = 6
    Català = 7
End Enum

Public Enum enmLenguajesCodigos
    en_US = 0
    es_ES = 1
    gl_GL = 2
    de_DE = 3
    pt_PT = 4
    it_IT = 5
    fr_FR = 6
    ca_CA = 7
End Enum
End Namespace
