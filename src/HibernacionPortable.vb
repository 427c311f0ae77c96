' Converts a hibernation snapshot to and from JSON text with the framework's
' DataContractJsonSerializer, and uses that round trip to copy it. Serializing writes into an
' in-memory stream and decodes its bytes as UTF-8. Deserializing reverses this, rewrites one text
' sequence first, and turns any failure into Nothing. HibernacionPortable groups calculation
' options, image data and parameter data, plus three sections marked OptionalField. Every class
' here is a [Serializable] field holder, so each of its fields, Friend or not, goes into the JSON
' under its field name.
Option Explicit On

Imports System.Runtime.Serialization

Partial Class Serializador
#Region "HibernacionPortable"
    ''' <summary>
    ''' There is no Try here, so an exception from WriteObject reaches the caller.
    ''' </summary>
    Friend Shared Function SerializaHibernacion(ByVal Hibernacion As HibernacionPortable) As String
        'Cargamos los datos iniciales de la clase
        Dim DCHibernacion As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(HibernacionPortable))
        Dim StreamHibernacion As New System.IO.MemoryStream
        'Serializamos
        DCHibernacion.WriteObject(StreamHibernacion, Hibernacion)
        Dim ArrayHibernacion As Byte() = StreamHibernacion.ToArray
        StreamHibernacion.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArrayHibernacion)
    End Function

    ''' <summary>
    ''' Every step runs inside the Try, so Nothing, empty or malformed text, or JSON that does not
    ''' fit the class, returns Nothing rather than throwing, and callers must test the result.
    ''' </summary>
    Friend Shared Function DeserializaHibernacion(ByVal Hibernacion As String) As HibernacionPortable
        Try
            ' Por posibles errores de codificación (ñ) que aparezcan en el JSON, en la propiedad "Tamaño" del SERIALIZABLE DatosImagen_SER,
            ' reemplazamos sus instancias individuales por "Tamaño" correcto, y así no perdemos información. COMPATIBILIDAD.
            Hibernacion = Replace(Hibernacion, "Tama?o", "Tamaño")

            'Cargamos los datos iniciales de la clase
            Dim DCHibernacion As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(HibernacionPortable))
            ' The text is encoded as UTF-8, the same encoding SerializaHibernacion uses to decode.
            Dim StreamHibernacion As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(Hibernacion))
            'Deserializamos
            Return DirectCast(DCHibernacion.ReadObject(StreamHibernacion), HibernacionPortable)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
#End Region

End Class

#Region "HibernacionPortable"
    <Serializable> Friend Class HibernacionPortable
        Friend Evento As Enumeraciones.TipoExportacion
        Friend Identificador As String
        Friend OpcionesCalculo As OpcionesCalculo_SER
        Friend DatosImagen As DatosImagen_SER
        Friend DatosParametros As DatosParametros_SER

        <OptionalField>
        Friend DatosBuddhabrot As DatosBuddhabrot_SER

        <OptionalField>
        Friend DatosPaletas As DatosPaletas_SER

        <OptionalField>
        Friend DatosIFS As DatosIFS_SER

        ''' <summary>
        ''' Makes a deep copy by round trip through JSON, so the copy shares no objects with Me. It
        ''' returns Nothing if the text fails to deserialize, and the "Tama?o" rewrite also applies
        ''' along the way.
        ''' </summary>
        Friend Function Clonar() As HibernacionPortable
            Return Serializador.DeserializaHibernacion(Serializador.SerializaHibernacion(Me))
        End Function

    End Class
#End Region

#Region "Serializables Auxiliares"
    <Serializable> Friend Class OpcionesCalculo_SER
        Friend Antialias As Enumeraciones.TipoEjecucion
        Friend Rejilla As Enumeraciones.TamañoRejillaAntiAlias
        Friend Guardar As Boolean
        Friend Refrescar As Boolean
        Friend Paralelo As Boolean

    End Class
    <Serializable> Friend Class DatosImagen_SER
        Friend HashImagen As String
        ''' <summary>
        ''' This is the field whose JSON key DeserializaHibernacion repairs from "Tama?o", so
        ''' renaming it would bypass that repair.
        ''' </summary>
        Friend Tamaño As Size
    End Class
    <Serializable> Friend Class DatosParametros_SER
        Friend HashParametros As String
        Friend Interrupcion As Integer
        Friend Tiempo As Long
        ' Versión 5
        <OptionalField(VersionAdded:=5)> Friend InterrupcionSub As Integer() = {}
        ''' <summary>
        ''' The empty-array initializer of InterrupcionSub runs only for objects made with New. The
        ''' deserializer creates objects without running constructors, so after deserializing, that
        ''' field holds only what the JSON supplies.
        ''' </summary>
        <OptionalField(VersionAdded:=5)> Friend ProgresoImagenRapida As Integer
    End Class
    <Serializable> Friend Class DatosBuddhabrot_SER
        Friend HashMatrices As String
        Friend ValorR As Integer
        Friend ValorG As Integer
        Friend ValorB As Integer
    End Class
    <Serializable> Friend Class DatosIFS_SER
        Friend HashHistograma As String
        ' Máximo alcanzado por la rejilla de impactos
        Friend MaxHits As Integer
    End Class

    ' Paletas
    <Serializable> Friend Class DatosPaletas_SER
        Friend HashPaletas As String

    End Class
#End Region
