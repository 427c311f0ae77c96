Option Strict On
Option Explicit On

Imports System

Namespace My.Resources


'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Module Resources
    
    Private resourceMan As Global.System.Resources.ResourceManager
    
    Private resourceCulture As Global.System.Globalization.CultureInfo
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FFExplorer.Resources", GetType(Resources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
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
    Friend ReadOnly Property Anillos() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Anillos", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ASPA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ASPA", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property Beta() As String
        Get
            Return ResourceManager.GetString("Beta", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property BurningShip() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("BurningShip", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_000_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_000_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_000_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_000_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_025_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_025_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_025_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_025_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_050_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_050_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_050_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_050_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_075_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_075_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_075_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_075_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_100_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_100_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CAPSULA_100_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAPSULA_100_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CARDIOIDE_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CARDIOIDE_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CARDIOIDE_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CARDIOIDE_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Chebyshev() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Chebyshev", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CIRCULO_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CIRCULO_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CIRCULO_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CIRCULO_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property CirculoIndeterminado() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("CirculoIndeterminado", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property CirculoNo() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("CirculoNo", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property CirculoSi() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("CirculoSi", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Collatz() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Collatz", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ColoresContinuos() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ColoresContinuos", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ColoresSeparados() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ColoresSeparados", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CORAZON_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CORAZON_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CORAZON_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CORAZON_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CRUZ() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CRUZ", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CUADRADO_04_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CUADRADO_04_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CUADRADO_04_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CUADRADO_04_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property CuadradoNo() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("CuadradoNo", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property CuadradoSi() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("CuadradoSi", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CursorCentrado() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CursorCentrado", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CursorZoomIn() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CursorZoomIn", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property CursorZoomOut() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CursorZoomOut", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property DECAGONO_10_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DECAGONO_10_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property DECAGONO_10_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DECAGONO_10_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Desencadenado() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Desencadenado", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property DIAGONAL_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DIAGONAL_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property DIAGONAL_B() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DIAGONAL_B", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property DODECAGONO_12_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DODECAGONO_12_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property DODECAGONO_12_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DODECAGONO_12_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaA", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaAa() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaAa", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaB() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaB", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaC() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaC", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaD", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaE() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaE", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaEN() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaEN", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaES() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaES", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaF() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaF", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EficienciaIndeterminada() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EficienciaIndeterminada", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property EjeCoordenadas() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EjeCoordenadas", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Encadenado() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Encadenado", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ENEAGONO_09_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ENEAGONO_09_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ENEAGONO_09_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ENEAGONO_09_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_02_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_02_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_02_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_02_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_03_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_03_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_03_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_03_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_04_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_04_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_04_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_04_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_05_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_05_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_05_A_Slim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_05_A_Slim", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_05_A_Thick() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_05_A_Thick", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_05_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_05_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_05_S_Slim() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_05_S_Slim", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_05_S_Thick() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_05_S_Thick", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_06_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_06_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_06_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_06_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_07_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_07_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_07_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_07_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_08_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_08_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_08_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_08_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_09_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_09_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_09_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_09_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_10_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_10_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_10_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_10_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_11_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_11_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_11_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_11_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_12_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_12_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ESTRELLA_12_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ESTRELLA_12_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Fatou() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Fatou", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property FFE() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("FFE", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property FFExplorer() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("FFExplorer", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Fondo_azul() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Fondo_azul", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Fondo_sepia() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Fondo_sepia", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property Formularios() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("Formularios", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property FRMActivoAzul() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("FRMActivoAzul", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property FRMActivoAzulBlanco() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("FRMActivoAzulBlanco", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property FRMActivoGris() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("FRMActivoGris", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property FRMActivoGrisBlanco() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("FRMActivoGrisBlanco", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property FRMActivoNaranja() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("FRMActivoNaranja", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property FRMActivoNaranjaBlanco() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("FRMActivoNaranjaBlanco", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Halley() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Halley", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property HEPTAGONO_07_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("HEPTAGONO_07_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property HEPTAGONO_07_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("HEPTAGONO_07_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property Herramientas() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("Herramientas", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property HEXAGONO_06_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("HEXAGONO_06_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property HEXAGONO_06_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("HEXAGONO_06_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property HORIZONTAL() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("HORIZONTAL", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Householder() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Householder", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaA", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaAa() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaAa", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaB() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaB", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaC() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaC", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaD() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaD", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaE() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaE", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaF() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaF", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IconoEficienciaIndeterminada() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IconoEficienciaIndeterminada", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property IFS() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("IFS", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property InfoFF() As String
        Get
            Return ResourceManager.GetString("InfoFF", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property InfoFFE() As String
        Get
            Return ResourceManager.GetString("InfoFFE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Irregular() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Irregular", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_ANTIBUDDHABROT() As String
        Get
            Return ResourceManager.GetString("JSON_ANTIBUDDHABROT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_ANTIBUDDHABROT_HOMOGENEO() As String
        Get
            Return ResourceManager.GetString("JSON_ANTIBUDDHABROT_HOMOGENEO", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BIFLOGISTICA() As String
        Get
            Return ResourceManager.GetString("JSON_BIFLOGISTICA", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BIFLYAPUNOVL() As String
        Get
            Return ResourceManager.GetString("JSON_BIFLYAPUNOVL", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BIFLYAPUNOVM() As String
        Get
            Return ResourceManager.GetString("JSON_BIFLYAPUNOVM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BIFMANDELBROT() As String
        Get
            Return ResourceManager.GetString("JSON_BIFMANDELBROT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BUDDHABROT() As String
        Get
            Return ResourceManager.GetString("JSON_BUDDHABROT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BUDDHABROT_HOMOGENEO() As String
        Get
            Return ResourceManager.GetString("JSON_BUDDHABROT_HOMOGENEO", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BURNINGSHIPJ() As String
        Get
            Return ResourceManager.GetString("JSON_BURNINGSHIPJ", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BURNINGSHIPJI() As String
        Get
            Return ResourceManager.GetString("JSON_BURNINGSHIPJI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BURNINGSHIPJM() As String
        Get
            Return ResourceManager.GetString("JSON_BURNINGSHIPJM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BURNINGSHIPM() As String
        Get
            Return ResourceManager.GetString("JSON_BURNINGSHIPM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BURNINGSHIPMI() As String
        Get
            Return ResourceManager.GetString("JSON_BURNINGSHIPMI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_BURNINGSHIPMM() As String
        Get
            Return ResourceManager.GetString("JSON_BURNINGSHIPMM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_CHEBYSHEV() As String
        Get
            Return ResourceManager.GetString("JSON_CHEBYSHEV", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_CHEBYSHEVI() As String
        Get
            Return ResourceManager.GetString("JSON_CHEBYSHEVI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_CHEBYSHEVM() As String
        Get
            Return ResourceManager.GetString("JSON_CHEBYSHEVM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_COLLATZ() As String
        Get
            Return ResourceManager.GetString("JSON_COLLATZ", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_COLLATZI() As String
        Get
            Return ResourceManager.GetString("JSON_COLLATZI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_COLLATZM() As String
        Get
            Return ResourceManager.GetString("JSON_COLLATZM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_COPO_POR_DEFECTO() As String
        Get
            Return ResourceManager.GetString("JSON_COPO_POR_DEFECTO", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FATOU() As String
        Get
            Return ResourceManager.GetString("JSON_FATOU", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FATOUI() As String
        Get
            Return ResourceManager.GetString("JSON_FATOUI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FATOUM() As String
        Get
            Return ResourceManager.GetString("JSON_FATOUM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_000_POR_DEFECTO() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_000_POR_DEFECTO", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_001_MANDELBROT() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_001_MANDELBROT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_002_JULIA() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_002_JULIA", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_004_FATOU() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_004_FATOU", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_006_PHOENIX_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_006_PHOENIX_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_008_PHOENIX_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_008_PHOENIX_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_010_BURNING_SHIP_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_010_BURNING_SHIP_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_012_BURNING_SHIP_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_012_BURNING_SHIP_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_014_IRF_NEWTON() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_014_IRF_NEWTON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_016_IRF_HALLEY() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_016_IRF_HALLEY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_018_IRF_SECANT() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_018_IRF_SECANT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_020_IRF_HOUSEHOLDER() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_020_IRF_HOUSEHOLDER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_022_IRF_SCHRODER() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_022_IRF_SCHRODER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_024_IRF_STEFFENSEN() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_024_IRF_STEFFENSEN", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_026_IRF_LAGUERRE() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_026_IRF_LAGUERRE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_028_IRF_WHITTAKER() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_028_IRF_WHITTAKER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_030_IRF_CHEBYSHEV() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_030_IRF_CHEBYSHEV", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_032_NOVA_N_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_032_NOVA_N_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_034_NOVA_N_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_034_NOVA_N_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_036_NOVA_H_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_036_NOVA_H_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_038_NOVA_H_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_038_NOVA_H_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_040_NOVA_HO_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_040_NOVA_HO_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_042_NOVA_HO_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_042_NOVA_HO_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_044_NOVA_SC_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_044_NOVA_SC_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_046_NOVA_SC_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_046_NOVA_SC_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_048_NOVA_W_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_048_NOVA_W_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_050_NOVA_W_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_050_NOVA_W_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_052_NOVA_C_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_052_NOVA_C_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_054_NOVA_C_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_054_NOVA_C_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_056_COLLATZ() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_056_COLLATZ", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_089_MAGNET_1_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_089_MAGNET_1_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_091_MAGNET_1_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_091_MAGNET_1_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_093_MAGNET_2_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_093_MAGNET_2_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_095_MAGNET_2_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_095_MAGNET_2_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_097_SPIDER_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_097_SPIDER_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_099_SPIDER_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_099_SPIDER_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_101_MANOWAR_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_101_MANOWAR_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_103_MANOWAR_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_103_MANOWAR_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_105_LAMBDA_M() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_105_LAMBDA_M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_107_LAMBDA_J() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_107_LAMBDA_J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_109_IRF_MULLER() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_109_IRF_MULLER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_FORMULA_111_IRF_PARHALLEY() As String
        Get
            Return ResourceManager.GetString("JSON_FORMULA_111_IRF_PARHALLEY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_HALLEY() As String
        Get
            Return ResourceManager.GetString("JSON_HALLEY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_HALLEYI() As String
        Get
            Return ResourceManager.GetString("JSON_HALLEYI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_HALLEYM() As String
        Get
            Return ResourceManager.GetString("JSON_HALLEYM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_HOUSEHOLDER() As String
        Get
            Return ResourceManager.GetString("JSON_HOUSEHOLDER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_HOUSEHOLDERI() As String
        Get
            Return ResourceManager.GetString("JSON_HOUSEHOLDERI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_HOUSEHOLDERM() As String
        Get
            Return ResourceManager.GetString("JSON_HOUSEHOLDERM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_BARNSLEY_DRAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_BARNSLEY_DRAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_BARNSLEY_FERN() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_BARNSLEY_FERN", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_CANTOR_SET() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_CANTOR_SET", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_CRABS_PROCESSION() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_CRABS_PROCESSION", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_DURER_PENTAGONS() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_DURER_PENTAGONS", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_FLOW_SNAKE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_FLOW_SNAKE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_FUDGEFLAKE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_FUDGEFLAKE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_GOLDEN_DRAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_GOLDEN_DRAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_HEIGHWAY_DRAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_HEIGHWAY_DRAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_KIESSWETTER_CURVE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_KIESSWETTER_CURVE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_KOCH_ANTI_SNOWFLAKE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_KOCH_ANTI_SNOWFLAKE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_KOCH_CURVE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_KOCH_CURVE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_KOCH_SNOWFLAKE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_KOCH_SNOWFLAKE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_LEAF() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_LEAF", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_LEVY_CURVE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_LEVY_CURVE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_LEVY_CURVE_TREE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_LEVY_CURVE_TREE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_LEVY_DIAMONDS() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_LEVY_DIAMONDS", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_MAPLE_LEAF() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_MAPLE_LEAF", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_MC_WORTER_PENTIGREE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_MC_WORTER_PENTIGREE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_PENTADENDRITE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_PENTADENDRITE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_SIERPINSKI_CARPET() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_SIERPINSKI_CARPET", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_SIERPINSKI_ITERATIONS() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_SIERPINSKI_ITERATIONS", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_SIERPINSKI_PENTAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_SIERPINSKI_PENTAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_SIERPINSKI_TRIANGLE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_SIERPINSKI_TRIANGLE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_SPACE_FILLING_CURVE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_SPACE_FILLING_CURVE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_SYMMETRIC_BINARY_TREE() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_SYMMETRIC_BINARY_TREE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_TERDRAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_TERDRAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_TREE_01() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_TREE_01", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_TREE_02() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_TREE_02", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_TREE_03() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_TREE_03", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_TREE_04() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_TREE_04", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_TWIG() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_TWIG", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_TWIN_DRAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_TWIN_DRAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_VEGETAL_TAPESTRY() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_VEGETAL_TAPESTRY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_Z2_GOLDEN_DRAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_Z2_GOLDEN_DRAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_IFS_Z2_HEIGHWAY_DRAGON() As String
        Get
            Return ResourceManager.GetString("JSON_IFS_Z2_HEIGHWAY_DRAGON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_JULIA() As String
        Get
            Return ResourceManager.GetString("JSON_JULIA", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_JULIAI() As String
        Get
            Return ResourceManager.GetString("JSON_JULIAI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_JULIAM() As String
        Get
            Return ResourceManager.GetString("JSON_JULIAM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAGUERRE() As String
        Get
            Return ResourceManager.GetString("JSON_LAGUERRE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAGUERREI() As String
        Get
            Return ResourceManager.GetString("JSON_LAGUERREI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAGUERREM() As String
        Get
            Return ResourceManager.GetString("JSON_LAGUERREM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAMBDAJ() As String
        Get
            Return ResourceManager.GetString("JSON_LAMBDAJ", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAMBDAJI() As String
        Get
            Return ResourceManager.GetString("JSON_LAMBDAJI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAMBDAJM() As String
        Get
            Return ResourceManager.GetString("JSON_LAMBDAJM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAMBDAM() As String
        Get
            Return ResourceManager.GetString("JSON_LAMBDAM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAMBDAMI() As String
        Get
            Return ResourceManager.GetString("JSON_LAMBDAMI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LAMBDAMM() As String
        Get
            Return ResourceManager.GetString("JSON_LAMBDAMM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_LORENZ_ATTRACTOR() As String
        Get
            Return ResourceManager.GetString("JSON_LORENZ_ATTRACTOR", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET1J() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET1J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET1JI() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET1JI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET1JM() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET1JM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET1M() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET1M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET1MI() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET1MI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET1MM() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET1MM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET2J() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET2J", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET2JI() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET2JI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET2JM() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET2JM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET2M() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET2M", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET2MI() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET2MI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MAGNET2MM() As String
        Get
            Return ResourceManager.GetString("JSON_MAGNET2MM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBOX2DORIGINAL() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBOX2DORIGINAL", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBOX2DORIGINALXRAY() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBOX2DORIGINALXRAY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBOX2DROUNDED() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBOX2DROUNDED", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBOX2DROUNDEDXRAY() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBOX2DROUNDEDXRAY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBOX2DSQUARED() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBOX2DSQUARED", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBOX2DSQUAREDXRAY() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBOX2DSQUAREDXRAY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBROT() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBROT", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBROTI() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBROTI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANDELBROTM() As String
        Get
            Return ResourceManager.GetString("JSON_MANDELBROTM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANOWARJ() As String
        Get
            Return ResourceManager.GetString("JSON_MANOWARJ", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANOWARJI() As String
        Get
            Return ResourceManager.GetString("JSON_MANOWARJI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANOWARJM() As String
        Get
            Return ResourceManager.GetString("JSON_MANOWARJM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANOWARM() As String
        Get
            Return ResourceManager.GetString("JSON_MANOWARM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANOWARMI() As String
        Get
            Return ResourceManager.GetString("JSON_MANOWARMI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MANOWARMM() As String
        Get
            Return ResourceManager.GetString("JSON_MANOWARMM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MULLER() As String
        Get
            Return ResourceManager.GetString("JSON_MULLER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MULLERI() As String
        Get
            Return ResourceManager.GetString("JSON_MULLERI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_MULLERM() As String
        Get
            Return ResourceManager.GetString("JSON_MULLERM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NEWTON() As String
        Get
            Return ResourceManager.GetString("JSON_NEWTON", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NEWTONI() As String
        Get
            Return ResourceManager.GetString("JSON_NEWTONI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NEWTONM() As String
        Get
            Return ResourceManager.GetString("JSON_NEWTONM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJC() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJC", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJCI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJCI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJCM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJCM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJH() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJH", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJHI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJHI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJHM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJHM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJHO() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJHO", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJHOI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJHOI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJHOM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJHOM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJN() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJN", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJNI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJNI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJNM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJNM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJSC() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJSC", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJSCI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJSCI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJSCM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJSCM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJW() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJW", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJWI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJWI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAJWM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAJWM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMC() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMC", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMCI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMCI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMCM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMCM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMH() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMH", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMHI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMHI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMHM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMHM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMHO() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMHO", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMHOI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMHOI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMHOM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMHOM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMN() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMN", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMNI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMNI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMNM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMNM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMSC() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMSC", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMSCI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMSCI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMSCM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMSCM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMW() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMW", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMWI() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMWI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_NOVAMWM() As String
        Get
            Return ResourceManager.GetString("JSON_NOVAMWM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PARHALLEY() As String
        Get
            Return ResourceManager.GetString("JSON_PARHALLEY", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PARHALLEYI() As String
        Get
            Return ResourceManager.GetString("JSON_PARHALLEYI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PARHALLEYM() As String
        Get
            Return ResourceManager.GetString("JSON_PARHALLEYM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PHOENIXJ() As String
        Get
            Return ResourceManager.GetString("JSON_PHOENIXJ", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PHOENIXJI() As String
        Get
            Return ResourceManager.GetString("JSON_PHOENIXJI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PHOENIXJM() As String
        Get
            Return ResourceManager.GetString("JSON_PHOENIXJM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PHOENIXM() As String
        Get
            Return ResourceManager.GetString("JSON_PHOENIXM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PHOENIXMI() As String
        Get
            Return ResourceManager.GetString("JSON_PHOENIXMI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_PHOENIXMM() As String
        Get
            Return ResourceManager.GetString("JSON_PHOENIXMM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SCHRODER() As String
        Get
            Return ResourceManager.GetString("JSON_SCHRODER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SCHRODERI() As String
        Get
            Return ResourceManager.GetString("JSON_SCHRODERI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SCHRODERM() As String
        Get
            Return ResourceManager.GetString("JSON_SCHRODERM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SECANTE() As String
        Get
            Return ResourceManager.GetString("JSON_SECANTE", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SECANTEI() As String
        Get
            Return ResourceManager.GetString("JSON_SECANTEI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SECANTEM() As String
        Get
            Return ResourceManager.GetString("JSON_SECANTEM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SIMONE_ATTRACTOR() As String
        Get
            Return ResourceManager.GetString("JSON_SIMONE_ATTRACTOR", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SPIDERJ() As String
        Get
            Return ResourceManager.GetString("JSON_SPIDERJ", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SPIDERJI() As String
        Get
            Return ResourceManager.GetString("JSON_SPIDERJI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SPIDERJM() As String
        Get
            Return ResourceManager.GetString("JSON_SPIDERJM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SPIDERM() As String
        Get
            Return ResourceManager.GetString("JSON_SPIDERM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SPIDERMI() As String
        Get
            Return ResourceManager.GetString("JSON_SPIDERMI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SPIDERMM() As String
        Get
            Return ResourceManager.GetString("JSON_SPIDERMM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_STEFFENSEN() As String
        Get
            Return ResourceManager.GetString("JSON_STEFFENSEN", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_STEFFENSENI() As String
        Get
            Return ResourceManager.GetString("JSON_STEFFENSENI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_STEFFENSENM() As String
        Get
            Return ResourceManager.GetString("JSON_STEFFENSENM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_SUPERFORMULA_POR_DEFECTO() As String
        Get
            Return ResourceManager.GetString("JSON_SUPERFORMULA_POR_DEFECTO", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_WHITTAKER() As String
        Get
            Return ResourceManager.GetString("JSON_WHITTAKER", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_WHITTAKERI() As String
        Get
            Return ResourceManager.GetString("JSON_WHITTAKERI", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property JSON_WHITTAKERM() As String
        Get
            Return ResourceManager.GetString("JSON_WHITTAKERM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Laguerre() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Laguerre", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Lambda() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Lambda", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Logistica() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Logistica", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property LogisticaLyapunov() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("LogisticaLyapunov", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property LorenzAttractor() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("LorenzAttractor", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Magnet1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Magnet1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Magnet2() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Magnet2", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Mandelbox2D() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Mandelbox2D", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Mandelbrot() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Mandelbrot", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property MandelbrotByN() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MandelbrotByN", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property MandelbrotLyapunov() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MandelbrotLyapunov", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ManowarJulia() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ManowarJulia", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ManowarMandelbrot() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ManowarMandelbrot", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Mapamundi() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Mapamundi", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property MINI_ASPA() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MINI_ASPA", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property MINI_CRUZ() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MINI_CRUZ", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Muller() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Muller", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Newton() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Newton", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property NovaChebyshev() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("NovaChebyshev", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property NovaHalley() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("NovaHalley", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property NovaHouseholder() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("NovaHouseholder", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property NovaNewton() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("NovaNewton", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property NovaSchroder() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("NovaSchroder", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property NovaWhittaker() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("NovaWhittaker", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property OCTOGONO_08_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("OCTOGONO_08_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property OCTOGONO_08_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("OCTOGONO_08_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoria() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoria", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoria_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoria_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaB() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaB", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaB_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaB_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaBYN() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaBYN", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaBYN_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaBYN_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaG() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaG", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaG_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaG_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaR() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaR", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaAleatoriaR_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaAleatoriaR_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaArcoiris() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaArcoiris", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaArcoiris_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaArcoiris_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaBandeada() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaBandeada", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaBandeada_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaBandeada_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaBandeadaV0() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaBandeadaV0", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaBandeadaV0_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaBandeadaV0_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaBasica() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaBasica", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaContinua() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaContinua", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaContinua_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaContinua_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaContinuaV0() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaContinuaV0", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaContinuaV0_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaContinuaV0_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaPorDefecto() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaPorDefecto", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PaletaPorDefecto_64() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PaletaPorDefecto_64", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property PaqueteDePaletas() As String
        Get
            Return ResourceManager.GetString("PaqueteDePaletas", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Parhalley() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Parhalley", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Patrones() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Patrones", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PENTAGONO_05_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PENTAGONO_05_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PENTAGONO_05_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PENTAGONO_05_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Phoenix() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Phoenix", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property PuntosCardinales() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PuntosCardinales", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_025_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_025_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_025_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_025_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_050_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_050_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_050_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_050_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_075_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_075_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_075_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_075_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_PHI_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_PHI_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property RECTANGULO_PHI_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RECTANGULO_PHI_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Regular() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Regular", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Schroder() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Schroder", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Secante() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Secante", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property SimoneAttractor() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SimoneAttractor", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Smile() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Smile", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property SpiderJulia() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SpiderJulia", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property SpiderMandelbrot() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SpiderMandelbrot", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Steffensen() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Steffensen", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalAspa_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalAspa_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula000_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula000_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula000H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula000H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula025_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula025_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula025H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula025H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula050_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula050_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula050H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula050H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula075_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula075_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula075H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula075H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula100_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula100_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCapsula100H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCapsula100H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCardioide_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCardioide_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCardioideH_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCardioideH_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCirculo_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCirculo_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCorazon_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCorazon_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCorazonH_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCorazonH_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCruz_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCruz_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalCuadrado_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalCuadrado_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalDiagonalA_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalDiagonalA_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalDiagonalB_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalDiagonalB_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella10_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella10_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella10H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella10H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella11_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella11_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella11H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella11H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella12_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella12_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella12H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella12H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella2_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella2_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella2H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella2H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella3_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella3_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella3H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella3H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella4_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella4_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella4H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella4H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella5_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella5_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella5H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella5H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella5HSlim_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella5HSlim_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella5HThick_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella5HThick_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella5Slim_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella5Slim_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella5Thick_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella5Thick_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella6_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella6_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella6H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella6H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella7_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella7_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella7H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella7H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella8_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella8_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella8H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella8H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella9_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella9_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalEstrella9H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalEstrella9H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalHipercubo_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalHipercubo_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalHorizontal_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalHorizontal_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalMiniAspa_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalMiniAspa_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalMiniCruz_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalMiniCruz_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono10_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono10_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono10H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono10H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono11_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono11_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono11H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono11H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono12_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono12_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono12H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono12H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono3_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono3_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono3H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono3H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono5_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono5_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono5H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono5H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono6_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono6_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono6H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono6H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono7_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono7_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono7H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono7H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono8_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono8_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono8H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono8H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono9_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono9_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalPoligono9H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalPoligono9H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectangulo025_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectangulo025_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectangulo025H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectangulo025H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectangulo050_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectangulo050_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectangulo050H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectangulo050H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectangulo075_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectangulo075_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectangulo075H_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectangulo075H_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectanguloPHI_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectanguloPHI_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalRectanguloPHIH_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalRectanguloPHIH_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalToroide_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalToroide_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TrampaOrbitalVertical_Mini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TrampaOrbitalVertical_Mini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Transparencia() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Transparencia", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TransparenciaMini() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TransparenciaMini", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TRIANGULO_03_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TRIANGULO_03_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property TRIANGULO_03_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TRIANGULO_03_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property UNDECAGONO_11_A() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("UNDECAGONO_11_A", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property UNDECAGONO_11_S() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("UNDECAGONO_11_S", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca una cadena adaptada del tipo System.String.
    '''</summary>
    Friend ReadOnly Property URLDescarga() As String
        Get
            Return ResourceManager.GetString("URLDescarga", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ValidadoGris() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ValidadoGris", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ValidadoRojo() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ValidadoRojo", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property ValidadoVerde() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ValidadoVerde", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property VERTICAL() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("VERTICAL", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Icon similar a (Icono).
    '''</summary>
    Friend ReadOnly Property Web() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("Web", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property Whittaker() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Whittaker", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Busca un recurso adaptado de tipo System.Drawing.Bitmap.
    '''</summary>
    Friend ReadOnly Property x() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("x", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Module

End Namespace
