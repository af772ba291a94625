Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PostInst.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
        '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property a_flecha_derecha_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a_flecha_derecha_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property a_flecha_izquierda_22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a_flecha_izquierda_22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property a_Logo_80x80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a_Logo_80x80", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property a_no_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a_no_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property a_ok_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a_ok_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Enviar qclinicas.
        '''</summary>
        Friend ReadOnly Property EnviarError() As String
            Get
                Return ResourceManager.GetString("EnviarError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Ha ocurrido un error en Qclinicas:.
        '''</summary>
        Friend ReadOnly Property ErrorEnAplicacion() As String
            Get
                Return ResourceManager.GetString("ErrorEnAplicacion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a &lt;Br/&gt;&lt;Br/&gt;La versión Actual del instalador ha Grabado el error en el fichero UltimoError1.qfx de la carpeta del Instalador.Pero ha Generado una excepción durante el proceso de generación del Archivo a enviar a sytaza.Por favor, envíe por correo electrónico el archivo UltimoError1.qfx ubicado en la carpeta del instalador:.
        '''</summary>
        Friend ReadOnly Property ErrorEnAplicacion2() As String
            Get
                Return ResourceManager.GetString("ErrorEnAplicacion2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fondo_agenda_488() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fondo_agenda_488", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a AgendaSoft es un programa de agenda compartida. 
        ''Hay muchas agendas que gestionan las citas de los pacientes, pero AgendaSoft está centrada en la persona que gestiona y las personas que desean ver las citas concertadas en el Centro.
        ''El motivio fundamental ha sido desarrollar una herramienta que permita centralizar todas las citas. Facilitar una forma cómoda de control de calidad, acceso a estadísticas de gestión, localizar a los pacientes que han faltado sin avisar. Todo ello basado en la interfaz 2007, que aporta un valor añad [resto de la cadena truncado]&quot;;.
        '''</summary>
        Friend ReadOnly Property Ins_1() As String
            Get
                Return ResourceManager.GetString("Ins_1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a La agenda ha sido desarrollada para ser usada con el menor número de botones posibles. Se puede usar íntegramente sólo con el teclado sin necesidad de usar el ratón. La reserva de cita se efectúa simplemente indicando la primera letra del apellido, sexo y listorio Para agilizar la entrada de datos.
        ''
        ''Resumen de Características:
        ''
        ''    * Gran rapidez en la entrada de datos.
        ''    * La agenda se usa íntegramente con el Teclado.
        ''    * Todas las acciones pueden ser efectuadas con los botones .. [resto de la cadena truncado]&quot;;.
        '''</summary>
        Friend ReadOnly Property Ins_2() As String
            Get
                Return ResourceManager.GetString("Ins_2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Licencia con un solo equipo: 25 Euro.
        '''</summary>
        Friend ReadOnly Property Ins_3() As String
            Get
                Return ResourceManager.GetString("Ins_3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Licencia en Multipuesto (Red con varios ordenadores): 85 Euro.
        '''</summary>
        Friend ReadOnly Property Ins_4() As String
            Get
                Return ResourceManager.GetString("Ins_4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Si desea comprar una Licencia haga Click en el siguiente Enlace:.
        '''</summary>
        Friend ReadOnly Property Ins_5() As String
            Get
                Return ResourceManager.GetString("Ins_5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a El programa está desarrollado en Visual Basic NET sobre base de datos MySQL. Es Una aplicación 100% Freeware sin ningún tipo de costes sobreañadidos como podría ser Sqlserver o Visual Studio.
        '''</summary>
        Friend ReadOnly Property Ins_6() As String
            Get
                Return ResourceManager.GetString("Ins_6", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a El objetivo del programa es que esté disponible en 5 idiomas, con configuración regional y que sea realizado por una comunidad de desarrolladores. Si desea formar parte, póngase en contacto con nosotros.
        '''</summary>
        Friend ReadOnly Property Ins_7() As String
            Get
                Return ResourceManager.GetString("Ins_7", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida similar a Si le ha gustado nuestro programa por favor, viste nuestro blog de informática donde podra encontrar multitud de programas gratis.
        '''</summary>
        Friend ReadOnly Property Ins_8() As String
            Get
                Return ResourceManager.GetString("Ins_8", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Busca una cadena traducida de la licencia de uso.
        '''</summary>
        Friend ReadOnly Property licencia() As String
            Get
                Return ResourceManager.GetString("licencia", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
