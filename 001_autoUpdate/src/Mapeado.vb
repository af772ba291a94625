''' <summary>
''' Para crear el mapeado de los campos del objeto (clase) y los de la BBDD
''' </summary>
''' <remarks></remarks>
Public Structure Mapeado
    ''' <summary>
    ''' Nombre en la BBDD del campo
    ''' </summary>
    ''' <remarks></remarks>
    Public CampoBaseDatos As String

    ''' <summary>
    ''' Nombre en el objeto (clase) del campo
    ''' </summary>
    ''' <remarks></remarks>
    Public CampoClase As String

    ''' <summary>
    ''' Valor por defecto para el campo
    ''' </summary>
    ''' <remarks></remarks>
    Public ValorPorDefecto As Object

    ''' <summary>
    ''' Si esta definido como unica
    ''' </summary>
    ''' <remarks></remarks>
    Public EsClave As Boolean

    ''' <summary>
    ''' Constructor para definir el campo
    ''' </summary>
    ''' <param name="CampoBaseDatos"></param>
    ''' <param name="CampoClase"></param>
    ''' <param name="ValorPorDefecto"></param>
    ''' <param name="EsClave"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal CampoBaseDatos As String, ByVal CampoClase As String, ByVal ValorPorDefecto As Object, ByVal EsClave As Boolean)
        ' CampoBaseDatos is used as the column name, the parameter name and raw SQL text, so it
        ' must be a plain column identifier.
        Me.CampoBaseDatos = CampoBaseDatos
        Me.CampoClase = CampoClase
        ' EsClave fields form the WHERE of Actualizar and decide insert or update in Guardar.
        ' ValorPorDefecto must have the field's exact type for that check to work.
        Me.EsClave = EsClave
        Me.ValorPorDefecto = ValorPorDefecto
    End Sub
End Structure
