Option Explicit On
Option Strict On

Namespace My.Resources
''' <summary>
'''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module Resources

    Private resourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '''<summary>
    '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("autoUpdate.Resources", GetType(Resources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
    '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    ''' <summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property a_loading_100() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("a_loading_100", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property a_loading_32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("a_loading_32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property a_loading_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("a_loading_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    '''<summary>
    '''  Busca una cadena traducida similar a ¿Desea enviar el error para obtener ayuda?.
    '''</summary>
    Friend ReadOnly Property EnviarError() As String
        Get
            Return ResourceManager.GetString("EnviarError", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Busca una cadena traducida similar a Error en la aplicación.
    '''</summary>
    Friend ReadOnly Property ErrorEnAplicacion() As String
        Get
            Return ResourceManager.GetString("ErrorEnAplicacion", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Busca una cadena traducida similar a Nuestro equipo de soporte revisará la incidencia en la mayor brevedad posible.
    '''</summary>
    Friend ReadOnly Property ErrorEnAplicacion2() As String
        Get
            Return ResourceManager.GetString("ErrorEnAplicacion2", resourceCulture)
        End Get
    End Property

    ''' <summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property Fondo() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Fondo", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property img_BarraTitulo() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("img_BarraTitulo", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property img_Internet_32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("img_Internet_32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    ''' </summary>
    Friend ReadOnly Property img_Loading() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("img_Loading", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Module
End Namespace
