'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
Friend Class Textos

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Friend Sub New()
        MyBase.New
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FFExplorer.Textos", GetType(Textos).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_AcercaDe() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_AcercaDe", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Autor() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Autor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_DerechosDeAutor() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_DerechosDeAutor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Descripcion() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Descripcion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_DescripcionLarga() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_DescripcionLarga", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Distribucion() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Distribucion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Garantia() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Garantia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Mensaje01() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Mensaje02() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Mensaje03() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Producto() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Producto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_ProteccionDeDatos() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_ProteccionDeDatos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Responsabilidades() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Responsabilidades", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TerminosYCondiciones() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TerminosYCondiciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoDerechosDeAutor() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoDerechosDeAutor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoDistribucion01() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoDistribucion01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoDistribucion02() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoDistribucion02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoDistribucion03() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoDistribucion03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoGarantia01() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoGarantia01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoGarantia02() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoGarantia02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoGracias() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoGracias", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoProteccionDeDatos() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoProteccionDeDatos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoResponsabilidades01() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoResponsabilidades01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoSoftwareProtegido01() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoSoftwareProtegido01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoSoftwareProtegido02() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoSoftwareProtegido02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoValidacion01() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoValidacion01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TextoValidacion02() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TextoValidacion02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_TituloMensajeFirma() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_TituloMensajeFirma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Validacion() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Validacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_Version() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_Version", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAcercaDe_VersionBeta() As String
        Get
            Return ResourceManager.GetString("DLGAcercaDe_VersionBeta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Clave() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Clave", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Configuracion() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Configuracion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Documento() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Documento", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Firma() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Firma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Formulas() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Formulas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Hibernacion() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Hibernacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Imagen() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Imagen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_NoReconocidos() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_NoReconocidos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Paleta() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Paleta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_ParametrosF2P() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_ParametrosF2P", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_ParametrosF2Z() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_ParametrosF2Z", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_SeleccionarRecomendados() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_SeleccionarRecomendados", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Superformulas() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Superformulas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGAsistenteImportacion_Temas() As String
        Get
            Return ResourceManager.GetString("DLGAsistenteImportacion_Temas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGConfiguracion_Mensaje01() As String
        Get
            Return ResourceManager.GetString("DLGConfiguracion_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGConfiguracion_Mensaje02() As String
        Get
            Return ResourceManager.GetString("DLGConfiguracion_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGConfiguracion_Mensaje03() As String
        Get
            Return ResourceManager.GetString("DLGConfiguracion_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_Filtro01() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_Filtro01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_Mas() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_Mas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_Mensaje01() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_Mensaje02() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_Mensaje03() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_Mensaje04() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_Mensaje04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_TextoArchivosEncontrados() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_TextoArchivosEncontrados", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_TextoArchivosSeleccionados() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_TextoArchivosSeleccionados", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGImportarArchivos_TextoRutaInstalacion() As String
        Get
            Return ResourceManager.GetString("DLGImportarArchivos_TextoRutaInstalacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Formas_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Formas_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Formulas_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Formulas_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Paletas_ModoExterna() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Paletas_ModoExterna", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Paletas_ModoIntegrada() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Paletas_ModoIntegrada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Paletas_ModoPersonalizada() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Paletas_ModoPersonalizada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Paletas_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Paletas_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Superformulas_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Superformulas_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Temas_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Temas_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Trampas_ModoForma() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Trampas_ModoForma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Trampas_ModoPatron() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Trampas_ModoPatron", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Trampas_ModoSuperForma() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Trampas_ModoSuperForma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGSelector_Trampas_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGSelector_Trampas_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGVisorJulias_Ayuda() As String
        Get
            Return ResourceManager.GetString("DLGVisorJulias_Ayuda", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGVisorJulias_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGVisorJulias_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGVisorJuliter_Ayuda() As String
        Get
            Return ResourceManager.GetString("DLGVisorJuliter_Ayuda", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DLGVisorJuliter_Titulo() As String
        Get
            Return ResourceManager.GetString("DLGVisorJuliter_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAgregado_Mensaje01_DatosEnlace() As String
        Get
            Return ResourceManager.GetString("FRMAgregado_Mensaje01_DatosEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAgregado_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMAgregado_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAgregado_Mensaje01_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMAgregado_Mensaje01_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAgregado_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMAgregado_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Colores() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Colores", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado01() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado02() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado03() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado04() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado05() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado06() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado06", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado07() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado07", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado08() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado08", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado09() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado09", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado10() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado10", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado11() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado11", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado12() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado12", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Estado13() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Estado13", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Filtro01() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Filtro01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Filtro02() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Filtro02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Filtro03() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Filtro03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Filtro04() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Filtro04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Guardar_Imagen() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Guardar_Imagen", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Guardar_Imagen_Exportar() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Guardar_Imagen_Exportar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje02() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje03() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje04() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje05() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje06() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje06", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje07() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje07", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje08_Texto() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje08_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje08_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje08_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje09() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje09", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje10() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje10", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje11() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje11", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje12() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje12", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje13() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje13", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje14() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje14", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje15() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje15", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje16() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje16", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje17() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje17", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje18() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje18", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje19() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje19", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje20() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje20", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje21_Texto() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje21_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje21_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje21_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje22() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje22", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje23() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje23", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje24() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje24", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje25() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje25", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje26_Texto() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje26_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje26_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje26_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje27() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje27", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje28_Texto() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje28_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_Mensaje28_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_Mensaje28_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_NoValida() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_NoValida", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMArchivo_ValidadaPara() As String
        Get
            Return ResourceManager.GetString("FRMArchivo_ValidadaPara", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAutomataCelular_AyudaReglaCuadricula() As String
        Get
            Return ResourceManager.GetString("FRMAutomataCelular_AyudaReglaCuadricula", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAutomataCelular_AyudaReglaMenu() As String
        Get
            Return ResourceManager.GetString("FRMAutomataCelular_AyudaReglaMenu", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAutomataCelular_InfoMultiestado1() As String
        Get
            Return ResourceManager.GetString("FRMAutomataCelular_InfoMultiestado1", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAutomataCelular_InfoMultiestado2() As String
        Get
            Return ResourceManager.GetString("FRMAutomataCelular_InfoMultiestado2", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAutomataCelular_InfoRegla() As String
        Get
            Return ResourceManager.GetString("FRMAutomataCelular_InfoRegla", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAutomataCelular_InfoVida() As String
        Get
            Return ResourceManager.GetString("FRMAutomataCelular_InfoVida", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMAutomataCelular_MenuCambiarRegla() As String
        Get
            Return ResourceManager.GetString("FRMAutomataCelular_MenuCambiarRegla", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Agua() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Agua", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Aire() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Aire", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_AlcanceVision() As String
        Get
            Return ResourceManager.GetString("FRMBoids_AlcanceVision", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_AnguloVision() As String
        Get
            Return ResourceManager.GetString("FRMBoids_AnguloVision", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_AreaConfort() As String
        Get
            Return ResourceManager.GetString("FRMBoids_AreaConfort", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Ave() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Ave", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Cohesion() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Cohesion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Coincidir() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Coincidir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Depredadores() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Depredadores", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Entorno() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Entorno", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Evitar() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Evitar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Factores() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Factores", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Hormiga() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Hormiga", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Inspeccion() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Inspeccion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Maquina() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Maquina", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Migracion() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Migracion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Nanobot() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Nanobot", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Pez() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Pez", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Presas() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Presas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Radio() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Radio", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Reaccion() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Reaccion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Retorno() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Retorno", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Tamaño() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Tamaño", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Tierra() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Tierra", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Trayectoria() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Trayectoria", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Turbulencia() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Turbulencia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Velocidad() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Velocidad", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_VelocidadMax() As String
        Get
            Return ResourceManager.GetString("FRMBoids_VelocidadMax", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_VelocidadMin() As String
        Get
            Return ResourceManager.GetString("FRMBoids_VelocidadMin", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMBoids_Vision() As String
        Get
            Return ResourceManager.GetString("FRMBoids_Vision", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMCaleidoscopio_Guardar_Imagen_Caleidoscopio() As String
        Get
            Return ResourceManager.GetString("FRMCaleidoscopio_Guardar_Imagen_Caleidoscopio", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMCaleidoscopio_Guardar_Imagen_Textura() As String
        Get
            Return ResourceManager.GetString("FRMCaleidoscopio_Guardar_Imagen_Textura", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMCaleidoscopio_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMCaleidoscopio_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMCaleidoscopio_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMCaleidoscopio_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_CampoDLD() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_CampoDLD", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_Etapa() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_Etapa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_Finalizado() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_Finalizado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_Normalizacion() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_Normalizacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_PNorma() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_PNorma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_Renderizado() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_Renderizado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_RenderizadorDLD() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_RenderizadorDLD", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMDescriptorLagrangiano_Sobel() As String
        Get
            Return ResourceManager.GetString("FRMDescriptorLagrangiano_Sobel", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Alta() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Alta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Añadir() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Añadir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Aplicar() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Aplicar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Baja() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Baja", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_CambiarPaleta() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_CambiarPaleta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_ColorearEspecial() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_ColorearEspecial", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_ColorearIteracion() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_ColorearIteracion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_DesplazarColores() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_DesplazarColores", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Estado01() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Estado01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Media() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Media", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje02() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje03_DatosEnlace() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje03_DatosEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje03_Texto() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje03_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje03_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje03_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje03_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje03_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje04_DatosEnlace() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje04_DatosEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje04_Texto() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje04_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje04_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje04_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje04_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje04_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje05_Texto() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje05_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje05_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje05_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje06_Texto() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje06_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Mensaje06_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Mensaje06_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Precision() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Precision", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_Reemplazar() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_Reemplazar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_SepararColores() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_SepararColores", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_ToolTipTextoFormas() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_ToolTipTextoFormas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_ToolTipTextoPaletas() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_ToolTipTextoPaletas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_ToolTipTextoTrampas() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_ToolTipTextoTrampas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_UltimaIteracion_Paleta() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_UltimaIteracion_Paleta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_UltimaIteracion_Personalizado() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_UltimaIteracion_Personalizado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMEdicion_UnirColores() As String
        Get
            Return ResourceManager.GetString("FRMEdicion_UnirColores", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMExportarParametros_BTNExportacionCompleta() As String
        Get
            Return ResourceManager.GetString("FRMExportarParametros_BTNExportacionCompleta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMExportarParametros_BTNExportacionSencilla() As String
        Get
            Return ResourceManager.GetString("FRMExportarParametros_BTNExportacionSencilla", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMExportarParametros_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMExportarParametros_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMExportarParametros_Mensaje02_Texto() As String
        Get
            Return ResourceManager.GetString("FRMExportarParametros_Mensaje02_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMExportarParametros_Mensaje02_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMExportarParametros_Mensaje02_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMExportarParametros_RBCompleto() As String
        Get
            Return ResourceManager.GetString("FRMExportarParametros_RBCompleto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMExportarParametros_Recomendado() As String
        Get
            Return ResourceManager.GetString("FRMExportarParametros_Recomendado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_AbrirEjemplo() As String
        Get
            Return ResourceManager.GetString("FRMFormula_AbrirEjemplo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_ActualizarEjemplo() As String
        Get
            Return ResourceManager.GetString("FRMFormula_ActualizarEjemplo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Añadir() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Añadir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Error01() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Error01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Error02() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Error02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Error03() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Error03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Error04() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Error04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Error05() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Error05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Error06() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Error06", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Errores01() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Errores01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Errores02() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Errores02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_IncluirEjemplo() As String
        Get
            Return ResourceManager.GetString("FRMFormula_IncluirEjemplo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Mensaje01_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Mensaje01_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Mensaje02() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Mensaje03() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_Sustituir() As String
        Get
            Return ResourceManager.GetString("FRMFormula_Sustituir", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFormula_ToolTipTexto() As String
        Get
            Return ResourceManager.GetString("FRMFormula_ToolTipTexto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_Calculando() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_Calculando", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_Listo() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_Listo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_Mensaje01_Subtitulo_01() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_Mensaje01_Subtitulo_01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_Mensaje01_Subtitulo_02() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_Mensaje01_Subtitulo_02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_Mensaje02_Texto() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_Mensaje02_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_ModoEdicion() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_ModoEdicion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMFractalesLineales_ModoEdicionTiempo() As String
        Get
            Return ResourceManager.GetString("FRMFractalesLineales_ModoEdicionTiempo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMImportarParametros_Examinar() As String
        Get
            Return ResourceManager.GetString("FRMImportarParametros_Examinar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMImportarParametros_Importar() As String
        Get
            Return ResourceManager.GetString("FRMImportarParametros_Importar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMImportarParametros_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMImportarParametros_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMImportarParametros_Mensaje02() As String
        Get
            Return ResourceManager.GetString("FRMImportarParametros_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMImportarParametros_Mensaje03() As String
        Get
            Return ResourceManager.GetString("FRMImportarParametros_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_AñoLuz() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_AñoLuz", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Anticuerpo() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Anticuerpo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Carbono() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Carbono", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_CelulaPiel() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_CelulaPiel", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_CromosomaX() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_CromosomaX", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Electron() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Electron", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Fosforo() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Fosforo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_GlobuloRojo() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_GlobuloRojo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Glucosa() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Glucosa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Gripe() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Gripe", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Hemoglobina() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Hemoglobina", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Hidrogeno() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Hidrogeno", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Jupiter() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Jupiter", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_LaLuna() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_LaLuna", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_LaTierra() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_LaTierra", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Lisosoma() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Lisosoma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Marte() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Marte", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Mercurio() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Mercurio", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Neptuno() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Neptuno", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Neutrino() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Neutrino", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_NucleoHelio() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_NucleoHelio", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Ovulo() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Ovulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Oxigeno() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Oxigeno", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Pluton() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Pluton", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_ProtonNeutron() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_ProtonNeutron", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_PuntosPorPulgada() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_PuntosPorPulgada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Quark() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Quark", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Ribosoma() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Ribosoma", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Sal() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Sal", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Sarampion() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Sarampion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Saturno() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Saturno", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_SistemaSolar() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_SistemaSolar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Sol() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Sol", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_UnidadAstronomica() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_UnidadAstronomica", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_Urano() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_Urano", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMInformacion_ViaLactea() As String
        Get
            Return ResourceManager.GetString("FRMInformacion_ViaLactea", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLaberintos_BuscandoSalida() As String
        Get
            Return ResourceManager.GetString("FRMLaberintos_BuscandoSalida", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLaberintos_BuscandoSalida_Encontrada() As String
        Get
            Return ResourceManager.GetString("FRMLaberintos_BuscandoSalida_Encontrada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLaberintos_BuscandoSalida_NoEncontrada() As String
        Get
            Return ResourceManager.GetString("FRMLaberintos_BuscandoSalida_NoEncontrada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLaberintos_NumeroCeldas() As String
        Get
            Return ResourceManager.GetString("FRMLaberintos_NumeroCeldas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLaberintos_RutaSalida() As String
        Get
            Return ResourceManager.GetString("FRMLaberintos_RutaSalida", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLaberintos_RutaSalida_Animacion() As String
        Get
            Return ResourceManager.GetString("FRMLaberintos_RutaSalida_Animacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLaberintos_RutaSalidaCompletada_Animacion() As String
        Get
            Return ResourceManager.GetString("FRMLaberintos_RutaSalidaCompletada_Animacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLienzo_LimiteDeZoom() As String
        Get
            Return ResourceManager.GetString("FRMLienzo_LimiteDeZoom", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLienzo_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMLienzo_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLienzo_Mensaje02() As String
        Get
            Return ResourceManager.GetString("FRMLienzo_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLienzo_Mensaje03() As String
        Get
            Return ResourceManager.GetString("FRMLienzo_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLienzo_Mensaje04() As String
        Get
            Return ResourceManager.GetString("FRMLienzo_Mensaje04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMLienzo_Mensaje05() As String
        Get
            Return ResourceManager.GetString("FRMLienzo_Mensaje05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMMapasJulia_Celdas() As String
        Get
            Return ResourceManager.GetString("FRMMapasJulia_Celdas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMMapasJulia_Mapas() As String
        Get
            Return ResourceManager.GetString("FRMMapasJulia_Mapas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMMapasJulia_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMMapasJulia_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMOpciones_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMOpciones_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMOpciones_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMOpciones_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMPaletas_Basica() As String
        Get
            Return ResourceManager.GetString("FRMPaletas_Basica", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMPaletas_Blanco() As String
        Get
            Return ResourceManager.GetString("FRMPaletas_Blanco", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMPaletas_Estado01() As String
        Get
            Return ResourceManager.GetString("FRMPaletas_Estado01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMPaletas_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMPaletas_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMPaletas_Negro() As String
        Get
            Return ResourceManager.GetString("FRMPaletas_Negro", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMPaletas_ToolTipTextoTemas() As String
        Get
            Return ResourceManager.GetString("FRMPaletas_ToolTipTextoTemas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_AlfombraSierpinski() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_AlfombraSierpinski", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_AntiCopoKoch() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_AntiCopoKoch", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Arbol01() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Arbol01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Arbol02() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Arbol02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Arbol03() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Arbol03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Arbol04() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Arbol04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_ArbolBinarioSimetrico() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_ArbolBinarioSimetrico", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_ArbolCurvaLevy() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_ArbolCurvaLevy", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_ConjuntoCantor() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_ConjuntoCantor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_CopoFudge() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_CopoFudge", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_CopoKoch() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_CopoKoch", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_CurvaKiesswetter() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_CurvaKiesswetter", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_CurvaKoch() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_CurvaKoch", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_CurvaLevy() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_CurvaLevy", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_CurvaSpaceFilling() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_CurvaSpaceFilling", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_DiamanteLevy() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_DiamanteLevy", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_DragonAureoZ2() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_DragonAureoZ2", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_DragonBarnsley() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_DragonBarnsley", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_DragonDorado() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_DragonDorado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_DragonGemelo() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_DragonGemelo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_DragonHeighway() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_DragonHeighway", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_DragonHeighwayZ2() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_DragonHeighwayZ2", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_HelechoBarnsley() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_HelechoBarnsley", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Hoja() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Hoja", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_HojaArce() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_HojaArce", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_IteracionesSierpinski() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_IteracionesSierpinski", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Pentadendrita() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Pentadendrita", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_PentagonosDurer() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_PentagonosDurer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_PentagonoSierpinski() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_PentagonoSierpinski", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_PentigreeMcWorter() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_PentigreeMcWorter", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_ProcesionCangrejos() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_ProcesionCangrejos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Rama() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Rama", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_RastroSerpiente() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_RastroSerpiente", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_TapizVegetal() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_TapizVegetal", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_Terdragon() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_Terdragon", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_IFS_TrianguloSierpinski() As String
        Get
            Return ResourceManager.GetString("FRMParametros_IFS_TrianguloSierpinski", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Iteraciones() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Iteraciones", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Logistica() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Logistica", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Mensaje02_DatosEnlace() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Mensaje02_DatosEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Mensaje02_Texto() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Mensaje02_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Mensaje02_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Mensaje02_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Mensaje02_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Mensaje02_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_MutacionR() As String
        Get
            Return ResourceManager.GetString("FRMParametros_MutacionR", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_MutacionS() As String
        Get
            Return ResourceManager.GetString("FRMParametros_MutacionS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Puntos() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Puntos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_Secante() As String
        Get
            Return ResourceManager.GetString("FRMParametros_Secante", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMParametros_SumaProbabilidades() As String
        Get
            Return ResourceManager.GetString("FRMParametros_SumaProbabilidades", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_HacerBackup() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_HacerBackup", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Mensaje01_Backup() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Mensaje01_Backup", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Mensaje01_Proceso() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Mensaje01_Proceso", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Mensaje02() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Mensaje03_Deteniendo() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Mensaje03_Deteniendo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Mensaje03_Esperando() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Mensaje03_Esperando", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Mensaje04_Reanudar() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Mensaje04_Reanudar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Mensaje05() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Mensaje05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_ReanudarBackup() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_ReanudarBackup", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_Renderizador() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_Renderizador", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRenderizador_UltimoBackup() As String
        Get
            Return ResourceManager.GetString("FRMRenderizador_UltimoBackup", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_CaraDelantera() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_CaraDelantera", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_CaraDerecha() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_CaraDerecha", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_CaraInferior() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_CaraInferior", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_CaraIzquierda() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_CaraIzquierda", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_CaraSuperior() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_CaraSuperior", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_CaraTrasera() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_CaraTrasera", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Delantera() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Delantera", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Derecha() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Derecha", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Izquierda() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Izquierda", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_MarcarTodo() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_MarcarTodo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje02() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje05_Texto() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje05_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje05_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje05_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje3() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje3", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Mensaje4() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Mensaje4", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_Trasera() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_Trasera", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_VistaDelantera() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_VistaDelantera", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRiemann_VistaTrasera() As String
        Get
            Return ResourceManager.GetString("FRMRiemann_VistaTrasera", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRuido_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMRuido_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMRuido_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMRuido_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMSuperFormula_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMSuperFormula_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMSuperFormula_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMSuperFormula_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMSuperFormula_ToolTipTexto() As String
        Get
            Return ResourceManager.GetString("FRMSuperFormula_ToolTipTexto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_Mensaje01_DatosEnlace() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_Mensaje01_DatosEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_Mensaje01_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_Mensaje01_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_Cine() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_Cine", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_Cuadrado() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_Cuadrado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_Fotografia() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_Fotografia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_Libre() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_Libre", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_LienzoActual() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_LienzoActual", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_Ordenador() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_Ordenador", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_Panoramico() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_Panoramico", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTamaño_RA_Television() As String
        Get
            Return ResourceManager.GetString("FRMTamaño_RA_Television", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_AclaracionTrampa() As String
        Get
            Return ResourceManager.GetString("FRMTareas_AclaracionTrampa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_DesplazamientoP() As String
        Get
            Return ResourceManager.GetString("FRMTareas_DesplazamientoP", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_DesplazamientoTX() As String
        Get
            Return ResourceManager.GetString("FRMTareas_DesplazamientoTX", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_DesplazamientoTY() As String
        Get
            Return ResourceManager.GetString("FRMTareas_DesplazamientoTY", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Exponente() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Exponente", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Iterar() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Iterar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Mensaje01() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Mensaje02_Texto() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Mensaje02_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Mensaje02_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Mensaje02_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Opacidad() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Opacidad", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Rotar() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Rotar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Tamaño() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Tamaño", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTareas_Tareas() As String
        Get
            Return ResourceManager.GetString("FRMTareas_Tareas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTrampaMultiple_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("FRMTrampaMultiple_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTrampaMultiple_Mensaje01_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("FRMTrampaMultiple_Mensaje01_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTrampaMultiple_Mensaje01_Titulo() As String
        Get
            Return ResourceManager.GetString("FRMTrampaMultiple_Mensaje01_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property FRMTrampaMultiple_Numero() As String
        Get
            Return ResourceManager.GetString("FRMTrampaMultiple_Numero", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_AdvertenciaPaleta() As String
        Get
            Return ResourceManager.GetString("General_AdvertenciaPaleta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Anillos() As String
        Get
            Return ResourceManager.GetString("General_Anillos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Atencion() As String
        Get
            Return ResourceManager.GetString("General_Atencion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Calculando() As String
        Get
            Return ResourceManager.GetString("General_Calculando", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Coloreando() As String
        Get
            Return ResourceManager.GetString("General_Coloreando", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Comentario() As String
        Get
            Return ResourceManager.GetString("General_Comentario", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_De() As String
        Get
            Return ResourceManager.GetString("General_De", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Detener() As String
        Get
            Return ResourceManager.GetString("General_Detener", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Eficiencia() As String
        Get
            Return ResourceManager.GetString("General_Eficiencia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaA() As String
        Get
            Return ResourceManager.GetString("General_EficienciaA", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaAa() As String
        Get
            Return ResourceManager.GetString("General_EficienciaAa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaB() As String
        Get
            Return ResourceManager.GetString("General_EficienciaB", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaC() As String
        Get
            Return ResourceManager.GetString("General_EficienciaC", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaD() As String
        Get
            Return ResourceManager.GetString("General_EficienciaD", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaDesconocida() As String
        Get
            Return ResourceManager.GetString("General_EficienciaDesconocida", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaE() As String
        Get
            Return ResourceManager.GetString("General_EficienciaE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaF() As String
        Get
            Return ResourceManager.GetString("General_EficienciaF", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_EficienciaVariable() As String
        Get
            Return ResourceManager.GetString("General_EficienciaVariable", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Elementos() As String
        Get
            Return ResourceManager.GetString("General_Elementos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ErrorCalculo() As String
        Get
            Return ResourceManager.GetString("General_ErrorCalculo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ExcepcionNoControlada() As String
        Get
            Return ResourceManager.GetString("General_ExcepcionNoControlada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_FFE() As String
        Get
            Return ResourceManager.GetString("General_FFE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro00() As String
        Get
            Return ResourceManager.GetString("General_Filtro00", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro01() As String
        Get
            Return ResourceManager.GetString("General_Filtro01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro02() As String
        Get
            Return ResourceManager.GetString("General_Filtro02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro03() As String
        Get
            Return ResourceManager.GetString("General_Filtro03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro04() As String
        Get
            Return ResourceManager.GetString("General_Filtro04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro05() As String
        Get
            Return ResourceManager.GetString("General_Filtro05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro06() As String
        Get
            Return ResourceManager.GetString("General_Filtro06", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Filtro07() As String
        Get
            Return ResourceManager.GetString("General_Filtro07", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Firma_Aviso() As String
        Get
            Return ResourceManager.GetString("General_Firma_Aviso", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Formula() As String
        Get
            Return ResourceManager.GetString("General_Formula", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Hibernacion_BackupLienzo() As String
        Get
            Return ResourceManager.GetString("General_Hibernacion_BackupLienzo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Hibernacion_BackupRender() As String
        Get
            Return ResourceManager.GetString("General_Hibernacion_BackupRender", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Hibernacion_CierreFFE() As String
        Get
            Return ResourceManager.GetString("General_Hibernacion_CierreFFE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Hibernacion_CierreLienzo() As String
        Get
            Return ResourceManager.GetString("General_Hibernacion_CierreLienzo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Hibernacion_Desconocido() As String
        Get
            Return ResourceManager.GetString("General_Hibernacion_Desconocido", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Importando() As String
        Get
            Return ResourceManager.GetString("General_Importando", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Iniciar() As String
        Get
            Return ResourceManager.GetString("General_Iniciar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Inverso() As String
        Get
            Return ResourceManager.GetString("General_Inverso", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Lineal() As String
        Get
            Return ResourceManager.GetString("General_Lineal", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeA() As String
        Get
            Return ResourceManager.GetString("General_MensajeA", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeB() As String
        Get
            Return ResourceManager.GetString("General_MensajeB", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeC() As String
        Get
            Return ResourceManager.GetString("General_MensajeC", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeD() As String
        Get
            Return ResourceManager.GetString("General_MensajeD", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeE() As String
        Get
            Return ResourceManager.GetString("General_MensajeE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeF_Texto() As String
        Get
            Return ResourceManager.GetString("General_MensajeF_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeF_Titulo() As String
        Get
            Return ResourceManager.GetString("General_MensajeF_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeG_Texto() As String
        Get
            Return ResourceManager.GetString("General_MensajeG_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeG_TextoEnlace() As String
        Get
            Return ResourceManager.GetString("General_MensajeG_TextoEnlace", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeH() As String
        Get
            Return ResourceManager.GetString("General_MensajeH", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeHI() As String
        Get
            Return ResourceManager.GetString("General_MensajeHI", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeI() As String
        Get
            Return ResourceManager.GetString("General_MensajeI", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeJ() As String
        Get
            Return ResourceManager.GetString("General_MensajeJ", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeK() As String
        Get
            Return ResourceManager.GetString("General_MensajeK", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeL() As String
        Get
            Return ResourceManager.GetString("General_MensajeL", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeM() As String
        Get
            Return ResourceManager.GetString("General_MensajeM", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeN() As String
        Get
            Return ResourceManager.GetString("General_MensajeN", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeÑ() As String
        Get
            Return ResourceManager.GetString("General_MensajeÑ", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeO() As String
        Get
            Return ResourceManager.GetString("General_MensajeO", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeP() As String
        Get
            Return ResourceManager.GetString("General_MensajeP", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeQ() As String
        Get
            Return ResourceManager.GetString("General_MensajeQ", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeR() As String
        Get
            Return ResourceManager.GetString("General_MensajeR", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeS() As String
        Get
            Return ResourceManager.GetString("General_MensajeS", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeT() As String
        Get
            Return ResourceManager.GetString("General_MensajeT", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeU() As String
        Get
            Return ResourceManager.GetString("General_MensajeU", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeV() As String
        Get
            Return ResourceManager.GetString("General_MensajeV", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeW() As String
        Get
            Return ResourceManager.GetString("General_MensajeW", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeX() As String
        Get
            Return ResourceManager.GetString("General_MensajeX", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeY() As String
        Get
            Return ResourceManager.GetString("General_MensajeY", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeZ() As String
        Get
            Return ResourceManager.GetString("General_MensajeZ", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_MensajeZA() As String
        Get
            Return ResourceManager.GetString("General_MensajeZA", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Ninguno() As String
        Get
            Return ResourceManager.GetString("General_Ninguno", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Nombre() As String
        Get
            Return ResourceManager.GetString("General_Nombre", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaAleatoria() As String
        Get
            Return ResourceManager.GetString("General_PaletaAleatoria", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaAleatoriaB() As String
        Get
            Return ResourceManager.GetString("General_PaletaAleatoriaB", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaAleatoriaBYN() As String
        Get
            Return ResourceManager.GetString("General_PaletaAleatoriaBYN", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaAleatoriaG() As String
        Get
            Return ResourceManager.GetString("General_PaletaAleatoriaG", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaAleatoriaR() As String
        Get
            Return ResourceManager.GetString("General_PaletaAleatoriaR", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaAleatoriaRGB() As String
        Get
            Return ResourceManager.GetString("General_PaletaAleatoriaRGB", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaArcoiris() As String
        Get
            Return ResourceManager.GetString("General_PaletaArcoiris", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaBandeada() As String
        Get
            Return ResourceManager.GetString("General_PaletaBandeada", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaBandeadaV0() As String
        Get
            Return ResourceManager.GetString("General_PaletaBandeadaV0", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaContinua() As String
        Get
            Return ResourceManager.GetString("General_PaletaContinua", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaContinuaV0() As String
        Get
            Return ResourceManager.GetString("General_PaletaContinuaV0", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaEditor() As String
        Get
            Return ResourceManager.GetString("General_PaletaEditor", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PaletaFFE() As String
        Get
            Return ResourceManager.GetString("General_PaletaFFE", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_PantallaCompleta() As String
        Get
            Return ResourceManager.GetString("General_PantallaCompleta", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Personalizado() As String
        Get
            Return ResourceManager.GetString("General_Personalizado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Procesando() As String
        Get
            Return ResourceManager.GetString("General_Procesando", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ProcesoMensaje01A() As String
        Get
            Return ResourceManager.GetString("General_ProcesoMensaje01A", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ProcesoMensaje01B() As String
        Get
            Return ResourceManager.GetString("General_ProcesoMensaje01B", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ProcesoMensaje02() As String
        Get
            Return ResourceManager.GetString("General_ProcesoMensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ProcesoMensaje03() As String
        Get
            Return ResourceManager.GetString("General_ProcesoMensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ProcesoMensaje04() As String
        Get
            Return ResourceManager.GetString("General_ProcesoMensaje04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Puntos() As String
        Get
            Return ResourceManager.GetString("General_Puntos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Restablecer() As String
        Get
            Return ResourceManager.GetString("General_Restablecer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_SeleccionarTodo() As String
        Get
            Return ResourceManager.GetString("General_SeleccionarTodo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_SinClasificar() As String
        Get
            Return ResourceManager.GetString("General_SinClasificar", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_SinConexion() As String
        Get
            Return ResourceManager.GetString("General_SinConexion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_STRPorDefecto() As String
        Get
            Return ResourceManager.GetString("General_STRPorDefecto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Texto_Aviso() As String
        Get
            Return ResourceManager.GetString("General_Texto_Aviso", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Texto_RadioEscape() As String
        Get
            Return ResourceManager.GetString("General_Texto_RadioEscape", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Texto_Tolerancia() As String
        Get
            Return ResourceManager.GetString("General_Texto_Tolerancia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ToolTipTexto01() As String
        Get
            Return ResourceManager.GetString("General_ToolTipTexto01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_ToolTipTitulo01() As String
        Get
            Return ResourceManager.GetString("General_ToolTipTitulo01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_URL() As String
        Get
            Return ResourceManager.GetString("General_URL", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property General_Y() As String
        Get
            Return ResourceManager.GetString("General_Y", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocAnimacion() As String
        Get
            Return ResourceManager.GetString("Internet_DocAnimacion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocCompilador() As String
        Get
            Return ResourceManager.GetString("Internet_DocCompilador", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocConsejos() As String
        Get
            Return ResourceManager.GetString("Internet_DocConsejos", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocGuia() As String
        Get
            Return ResourceManager.GetString("Internet_DocGuia", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocJuliter() As String
        Get
            Return ResourceManager.GetString("Internet_DocJuliter", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocOrbitas() As String
        Get
            Return ResourceManager.GetString("Internet_DocOrbitas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocPlanoMirror() As String
        Get
            Return ResourceManager.GetString("Internet_DocPlanoMirror", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_DocSuperformula() As String
        Get
            Return ResourceManager.GetString("Internet_DocSuperformula", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_Mensaje01() As String
        Get
            Return ResourceManager.GetString("Internet_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_Mensaje02() As String
        Get
            Return ResourceManager.GetString("Internet_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_Mensaje03() As String
        Get
            Return ResourceManager.GetString("Internet_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Internet_Mensaje04() As String
        Get
            Return ResourceManager.GetString("Internet_Mensaje04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_ColorearEspecial() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_ColorearEspecial", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_ColorearIteracion() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_ColorearIteracion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Estado01() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Estado01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_ImportarPaletas() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_ImportarPaletas", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_InstalacionAnterior() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_InstalacionAnterior", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje01() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje01", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje02() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje03() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje04() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje05() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje06() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje06", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje07_Texto() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje07_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje08_Texto() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje08_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje09() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje09", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje10_Texto() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje10_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_Mensaje10_Titulo() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_Mensaje10_Titulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_NuevoLienzo() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_NuevoLienzo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_ProporcionesPantalla() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_ProporcionesPantalla", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_RutaDelTutorial() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_RutaDelTutorial", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_ShortcutKeys_GeneradorDeAltaResolucion() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_ShortcutKeys_GeneradorDeAltaResolucion", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_SubmenuLinealesCalcular_ShortcutKeyDisplayString() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_SubmenuLinealesCalcular_ShortcutKeyDisplayString", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_SumbenuLinealesAñadirPunto() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_SumbenuLinealesAñadirPunto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_SumbenuLinealesEliminarPunto() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_SumbenuLinealesEliminarPunto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_TamañoOriginal() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_TamañoOriginal", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_TamañoPorDefecto() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_TamañoPorDefecto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property MDIPrincipal_VerFormularioDeTamaño() As String
        Get
            Return ResourceManager.GetString("MDIPrincipal_VerFormularioDeTamaño", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Program_vb_Mensaje01_Texto() As String
        Get
            Return ResourceManager.GetString("Program_vb_Mensaje01_Texto", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SSCarga_MensajeDiscoSoloLectura() As String
        Get
            Return ResourceManager.GetString("SSCarga_MensajeDiscoSoloLectura", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SSCarga_MensajeMemoriaFlash() As String
        Get
            Return ResourceManager.GetString("SSCarga_MensajeMemoriaFlash", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Aspa() As String
        Get
            Return ResourceManager.GetString("Trampa_Aspa", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula000() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula000", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula000H() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula000H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula025() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula025", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula025H() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula025H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula050() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula050", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula050H() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula050H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula075() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula075", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula075H() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula075H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula100() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula100", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Capsula100H() As String
        Get
            Return ResourceManager.GetString("Trampa_Capsula100H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Cardioide() As String
        Get
            Return ResourceManager.GetString("Trampa_Cardioide", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_CardioideH() As String
        Get
            Return ResourceManager.GetString("Trampa_CardioideH", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Circulo() As String
        Get
            Return ResourceManager.GetString("Trampa_Circulo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Corazon() As String
        Get
            Return ResourceManager.GetString("Trampa_Corazon", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_CorazonH() As String
        Get
            Return ResourceManager.GetString("Trampa_CorazonH", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Cruz() As String
        Get
            Return ResourceManager.GetString("Trampa_Cruz", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Cuadrado() As String
        Get
            Return ResourceManager.GetString("Trampa_Cuadrado", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella02() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella02", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella02H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella02H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella03() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella03H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella03H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella04() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella04H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella04H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella05() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella05H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella05H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella05HSlim() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella05HSlim", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella05HThick() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella05HThick", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella05Slim() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella05Slim", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella05Thick() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella05Thick", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella06() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella06", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella06H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella06H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella07() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella07", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella07H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella07H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella08() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella08", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella08H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella08H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella09() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella09", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella09H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella09H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella10() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella10", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella10H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella10H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella11() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella11", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella11H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella11H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella12() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella12", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Estrella12H() As String
        Get
            Return ResourceManager.GetString("Trampa_Estrella12H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Hipercubo() As String
        Get
            Return ResourceManager.GetString("Trampa_Hipercubo", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Patron() As String
        Get
            Return ResourceManager.GetString("Trampa_Patron", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono03() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono03", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono03H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono03H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono04() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono04", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono04H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono04H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono05() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono05", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono05H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono05H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono06() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono06", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono06H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono06H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono07() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono07", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono07H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono07H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono08() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono08", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono08H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono08H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono09() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono09", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono09H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono09H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono10() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono10", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono10H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono10H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono11() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono11", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono11H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono11H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono12() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono12", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Poligono12H() As String
        Get
            Return ResourceManager.GetString("Trampa_Poligono12H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Rectangulo025() As String
        Get
            Return ResourceManager.GetString("Trampa_Rectangulo025", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Rectangulo025H() As String
        Get
            Return ResourceManager.GetString("Trampa_Rectangulo025H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Rectangulo050() As String
        Get
            Return ResourceManager.GetString("Trampa_Rectangulo050", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Rectangulo050H() As String
        Get
            Return ResourceManager.GetString("Trampa_Rectangulo050H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Rectangulo075() As String
        Get
            Return ResourceManager.GetString("Trampa_Rectangulo075", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Rectangulo075H() As String
        Get
            Return ResourceManager.GetString("Trampa_Rectangulo075H", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_RectanguloPHI() As String
        Get
            Return ResourceManager.GetString("Trampa_RectanguloPHI", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_RectanguloPHIH() As String
        Get
            Return ResourceManager.GetString("Trampa_RectanguloPHIH", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_SuperFormula() As String
        Get
            Return ResourceManager.GetString("Trampa_SuperFormula", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Trampa_Toroide() As String
        Get
            Return ResourceManager.GetString("Trampa_Toroide", resourceCulture)
        End Get
    End Property
End Class
