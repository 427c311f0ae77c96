' Builds at startup the folder and file paths the application uses below its startup directory,
' maps file extensions to MIME types, and points the forms' file dialogs at the user folders.
' Module fields are initialized in declaration order, starting from RutaAplicacion, so each field
' may only reference those declared above it. The derived paths are fixed once built, and later
' changes to the writable RutaAplicacion or CarpetaUsuario do not update them.
' ConfiguraRutasFileDialog reads the user folders when it is called.
Option Explicit On

Imports System.IO

Friend Module Rutas

    ' RUTAS CFG EXPORTACION E IMPORTACION
    Friend Const PrefijoRutas As String = "FFE"
    ''' <summary>
    ''' As a .NET numeric format string, seven zeros pad a number to seven digits, so 42 becomes
    ''' 0000042.
    ''' </summary>
    Friend Const EstiloFormatoArchivo As String = "0000000"

    Friend RutaAplicacion As String = DameRutaApp()
    Friend ReadOnly ArchivoInformacionFFE As String = $"{RutaAplicacion}\Info.txt"
    Friend ReadOnly ArchivoVolcadoErrores As String = $"{RutaAplicacion}\FFE.log"

    ''' <summary>
    ''' This folder is Private, so other code reaches it only through the paths built on it.
    ''' </summary>
    Private ReadOnly CarpetaFF As String = $"{RutaAplicacion}\FF"
    Friend ReadOnly ArchivoInformacionFF As String = $"{CarpetaFF}\Info.txt"

    Friend ReadOnly ArchivoConfiguracionInicialFF As String = $"{CarpetaFF}\FFE.F2I"
    Friend ReadOnly ArchivoClavesEsteganograficasFF As String = $"{CarpetaFF}\FFE.F2E"

    Friend ReadOnly CarpetaLibrerias As String = $"{CarpetaFF}\Libraries"
    Friend ReadOnly ArchivoDllFormulas As String = $"{CarpetaLibrerias}\Formulas.dll"

    Private ReadOnly CarpetaParametrosFF As String = $"{CarpetaFF}\Parameters"
    Friend ReadOnly ArchivoParametrosFF As String = $"{CarpetaParametrosFF}\Parameters.F2P"
    Friend ReadOnly ArchivoReciclajeFF As String = $"{CarpetaParametrosFF}\Recycler.F2P"

    Friend ReadOnly CarpetaDocumentacionFF As String = $"{CarpetaFF}\Documents"
    Friend ReadOnly CarpetaHibernacionesFF As String = $"{CarpetaFF}\Hibernations"
    Friend ReadOnly CarpetaSuperFormulasFF As String = $"{CarpetaFF}\Superformulas"
    Friend ReadOnly CarpetaFormulasFF As String = $"{CarpetaFF}\Formulas"
    Friend ReadOnly CarpetaFormulasErroresFF As String = $"{CarpetaFormulasFF}\Errors"
    Friend ReadOnly CarpetaFormulasDuplicadasFF As String = $"{CarpetaFormulasFF}\Duplicate"
    Friend ReadOnly CarpetaTemasFF As String = $"{CarpetaFF}\Themes"
    Friend ReadOnly CarpetaPaletasFF As String = $"{CarpetaFF}\Palettes"
    Friend ReadOnly CarpetaPatronesFF As String = $"{CarpetaFF}\Patterns"
    Friend ReadOnly CarpetaMiniaturasPatronesFF As String = $"{CarpetaPatronesFF}\Thumbnails"

    ' Para el Import-Export de parámetros se exportan uno o varios parámetros, sólo se exporta la clave esteganográfica y los patrones deben ir en la carpeta de patrones. 
    Friend ReadOnly CarpetaTemporalFF As String = $"{CarpetaFF}\Temp"
    Friend ReadOnly CarpetaTemporalExportImportFF As String = $"{CarpetaTemporalFF}\Parameters"
    Friend ReadOnly CarpetaTemporalHibernacionesFF As String = $"{CarpetaTemporalFF}\Hibernations"
    Friend ReadOnly CarpetaTemporalPaletasFF As String = $"{CarpetaTemporalFF}\Palettes"
    Friend ReadOnly CarpetaTemporalPatronesFF As String = $"{CarpetaTemporalFF}\Patterns"
    Friend ReadOnly CarpetaTemporalSuperFormulasFF As String = $"{CarpetaTemporalFF}\Superformulas"
    Friend ReadOnly CarpetaTemporalFormulasFF As String = $"{CarpetaTemporalFF}\Formulas"
    Friend ReadOnly ArchivoTestDllFormulas As String = $"{CarpetaTemporalFormulasFF}\Formulas.dll"
    ' Para hacer pruebas con el Asistente
    Friend ReadOnly CarpetaTemporalAsistenteFF As String = $"{CarpetaTemporalFF}\Wizard"
    Friend ReadOnly CarpetaTemporalEntradaFF As String = $"{CarpetaTemporalFF}\Input"
    Friend ReadOnly CarpetaTemporalSalidaFF As String = $"{CarpetaTemporalFF}\Output"

    ' RUTAS CFG USUARIO USER
    Friend CarpetaUsuario As String = $"{RutaAplicacion}\User"
    Friend CarpetaImagenesUsuario As String = $"{CarpetaUsuario}\Images"
    ''' <summary>
    ''' Unlike the other folder paths, this one ends with a backslash, so a file name can be
    ''' appended directly, while joining with another "\" doubles the separator.
    ''' </summary>
    Friend CarpetaParametrosUsuario As String = $"{CarpetaUsuario}\Parameters\"

    ''' <summary>
    ''' Matching ignores case because the extension is upper-cased before the Select, so "x.f2zh"
    ''' gives ".F2ZH" and then "application/zip".
    ''' </summary>
    Friend Function DameTipoMime(ByVal Archivo As String) As String
        Dim sExtension As String = Path.GetExtension(Archivo).ToUpper
        ' Devuelve el TipoMime completo del archivo según su extensión
        Select Case sExtension
            Case ".F2P", ".F2PH", ".F2F", ".F2C", ".F2CC", ".F2CS", ".F2CP", ".F2CT", ".F2MR", ".F2MG", ".F2MB", ".F2S", ".F2E", ".F2I"
                Return "text/plain"
                ' comprimidos
            Case ".F2Z", ".F2ZH", ".F2ZW", ".F2MZ", ".F2CZ", ".F2SZ", ".F2BZ"
                Return "application/zip"
                ' imágenes
            Case ".PNG", ".F2B"
                Return "image/png"
            Case Else
                ' Si no tiene extensión F2CZ_ se siguen tratando como texto
                If Not Path.GetExtension(Archivo).ToUpper.StartsWith(".F2CZ_") Then
                    Return "text/plain"
                Else
                    Return "application/zip"
                End If
        End Select
    End Function

    ''' <summary>
    ''' Touching these controls through the forms' default instances makes VB create any form not
    ''' yet created. Nothing here creates the folders themselves. Call this again after changing the
    ''' user folders so the dialogs pick up the change.
    ''' </summary>
    Friend Sub ConfiguraRutasFileDialog()
        FRMRiemann.SFDGuardar.InitialDirectory = CarpetaImagenesUsuario
        FRMMapaJulias.SFDGuardarMapa.InitialDirectory = CarpetaImagenesUsuario
        FRMCaleidoscopio.SFDGuardarImagen.InitialDirectory = CarpetaImagenesUsuario
        FRMAgregado.SFDGuardarAgregado.InitialDirectory = CarpetaImagenesUsuario
        FRMArchivo.SFDGuardarImagen.InitialDirectory = CarpetaImagenesUsuario
        FRMExportarParametros.SFDExportarParametros.InitialDirectory = CarpetaParametrosUsuario
        FRMImportarParametros.OFDImportarParametros.InitialDirectory = CarpetaParametrosUsuario
        FRMArchivo.OFDImportarPaletas.InitialDirectory = CarpetaUsuario
        FRMArchivo.OFDImportarPatrones.InitialDirectory = CarpetaUsuario
        ' The two image-open dialogs start in the application's patterns folder, not in a user
        ' folder.
        FRMCaleidoscopio.OFDImagen.InitialDirectory = CarpetaPatronesFF
        FRMAgregado.OFDImagen.InitialDirectory = CarpetaPatronesFF
    End Sub

    ''' <summary>
    ''' Normalizes the trailing backslash of Application.StartupPath: with BarraFinal True one is
    ''' added if missing, otherwise one is removed if present. For example, a 12-character path
    ''' ending in "\" is cut by Left to its first 11 characters.
    ''' </summary>
    Friend Function DameRutaApp(Optional ByVal BarraFinal As Boolean = False) As String
        Dim sRutaApp As String = Application.StartupPath

        If BarraFinal = True Then
            If Not sRutaApp.EndsWith("\") Then sRutaApp = sRutaApp & "\"
        Else
            If sRutaApp.EndsWith("\") Then sRutaApp = Left(Application.StartupPath, Application.StartupPath.Length - 1)
        End If

        Return sRutaApp
    End Function

End Module
