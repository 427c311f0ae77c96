' Pairs of shared functions turn each portable settings type into JSON text and back with
' DataContractJsonSerializer, one pair per type. Each serializer writes into a MemoryStream,
' decodes the bytes as UTF-8 and lets exceptions reach the caller. Each deserializer encodes the
' text as UTF-8, reads it inside a catch-all Try and returns Nothing on any failure. Two
' deserializers first rename old JSON keys by plain text substitution, and DeserializaSuperFormula
' then fills a value that old documents lack. A new serializer is built on every call, so no state
' is kept between calls.
Option Explicit On


Partial Class Serializador
#Region "Formulas"
#Region "SUPERFORMULA"
    ''' <summary>
    ''' The output is UTF-8 JSON, the form DeserializaSuperFormula reads back; with no Try, a write
    ''' error reaches the caller.
    ''' </summary>
    Friend Shared Function SerializaSuperFormula(ByVal ParametrosSF As SuperFormulaPortable) As String
        'Cargamos los datos iniciales de la clase
        Dim DCSuperFormula As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(SuperFormulaPortable))
        Dim StreamSuperFormula As New System.IO.MemoryStream
        'Serializamos
        DCSuperFormula.WriteObject(StreamSuperFormula, ParametrosSF)
        Dim ArraySuperFormula As Byte() = StreamSuperFormula.ToArray
        StreamSuperFormula.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArraySuperFormula)
    End Function

    Friend Shared Function DeserializaSuperFormula(ByVal ParametrosSFJson As String) As SuperFormulaPortable
        Try
            ' This is a text replacement, not JSON parsing. The quote and colon in the pattern
            ' leave "M1": and "M2": untouched, but any "M": anywhere, nested objects included, is
            ' renamed, so {"M":4} becomes {"M1":4}.
            ParametrosSFJson = Replace(ParametrosSFJson, """M"":", """M1"":")
            ' The same whole-text rename lets the older "Anular_P100" key fill the Anular field.
            ParametrosSFJson = Replace(ParametrosSFJson, """Anular_P100"":", """Anular"":")

            'Cargamos los datos iniciales de la clase
            Dim DCSuperFormula As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(SuperFormulaPortable))
            Dim StreamSuperFormula As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(ParametrosSFJson))
            'Deserializamos
            Dim SF As SuperFormulaPortable = DirectCast(DCSuperFormula.ReadObject(StreamSuperFormula), SuperFormulaPortable)

            ' Versiones antiguas: no hay M2, entonces lo iguala al valor de M
            If Not ParametrosSFJson.Contains("""M2"":") Then
                ' The check reads the already renamed text, which works because no rename produces
                ' "M2":. An old {"M":4} thus ends with both M1 and M2 at 4. If Parametros came
                ' back Nothing, this line throws and the Catch returns Nothing.
                SF.Parametros.M2 = SF.Parametros.M1
            End If
            Return SF
        Catch ex As Exception
        End Try
        ' This is the fall-through after the empty Catch. Nothing is the only failure signal, so
        ' callers cannot tell bad JSON from a type mismatch.
        Return Nothing
    End Function

#End Region

#Region "DLLs"
    Friend Shared Function SerializaFormulaDLL(ByVal Formula As FormulaPortable) As String
        'Cargamos los datos iniciales de la clase
        Dim DCFormula As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(FormulaPortable))
        Dim StreamFormula As New System.IO.MemoryStream
        'Serializamos
        DCFormula.WriteObject(StreamFormula, Formula)
        ' ToArray returns only the bytes written, not the stream's spare buffer capacity, so the
        ' decoded text has no trailing zero characters.
        Dim ArrayFormula As Byte() = StreamFormula.ToArray
        StreamFormula.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArrayFormula)
    End Function
    ''' <summary>
    ''' Unlike the superformula and parameter readers, this one renames no keys, so the JSON must
    ''' already use FormulaPortable's current field names.
    ''' </summary>
    Friend Shared Function DeserializaFormulaDLL(ByVal Formula As String) As FormulaPortable
        Try
            'Cargamos los datos iniciales de la clase
            Dim DCFormula As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(FormulaPortable))
            Dim StreamFormula As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(Formula))
            'Deserializamos
            Return DirectCast(DCFormula.ReadObject(StreamFormula), FormulaPortable)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
#End Region

#End Region

#Region "FUNCIONES SERIALIZACION PORTABLES"
    Friend Shared Function SerializaPatronCopo(ByVal Copo As ParametrosPatronCopoPortable) As String
        'Cargamos los datos iniciales de la clase
        Dim DCCopo As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosPatronCopoPortable))
        Dim StreamCopo As New System.IO.MemoryStream
        'Serializamos
        DCCopo.WriteObject(StreamCopo, Copo)
        Dim ArrayCopo As Byte() = StreamCopo.ToArray
        StreamCopo.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArrayCopo)
    End Function

    ''' <summary>
    ''' Empty or Nothing input also ends in the Catch, because UTF8.GetBytes and ReadObject both run
    ''' inside the Try.
    ''' </summary>
    Friend Shared Function DeserializaPatronCopo(ByVal Copo As String) As ParametrosPatronCopoPortable
        Try
            'Cargamos los datos iniciales de la clase
            Dim DCCopo As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosPatronCopoPortable))
            ' Encoding with UTF-8, as SerializaPatronCopo decodes, lets non-ASCII text in string
            ' values survive the round trip.
            Dim StreamCopo As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(Copo))
            'Deserializamos
            Return DirectCast(DCCopo.ReadObject(StreamCopo), ParametrosPatronCopoPortable)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    Friend Shared Function SerializaParametrosPortables(ByVal Parametros As ParametrosPortables) As String
        'Cargamos los datos iniciales de la clase
        Dim DCParametros As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosPortables))
        Dim StreamParametros As New System.IO.MemoryStream
        'Serializamos
        DCParametros.WriteObject(StreamParametros, Parametros)
        Dim ArrayParametros As Byte() = StreamParametros.ToArray
        StreamParametros.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArrayParametros)
    End Function

    Friend Shared Function DeserializaParametrosPortables(ByVal ParametrosJson As String) As ParametrosPortables
        Try
            ' Four whole-text renames map older key names to the current fields. The order of the
            ' last two does not matter, because each pattern ends with a quote and colon and "J":
            ' cannot match inside "JD":, so {"J":1,"JD":2} becomes {"Jul":1,"Iter":2}.
            ParametrosJson = Replace(ParametrosJson, """Imaginaria"":", """m_imaginary"":")
            ParametrosJson = Replace(ParametrosJson, """Real"":", """m_real"":")
            ParametrosJson = Replace(ParametrosJson, """J"":", """Jul"":")
            ParametrosJson = Replace(ParametrosJson, """JD"":", """Iter"":")

            'Cargamos los datos iniciales de la clase
            Dim DCParametros As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosPortables))
            Dim StreamParametros As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(ParametrosJson))
            'Deserializamos
            Return DirectCast(DCParametros.ReadObject(StreamParametros), ParametrosPortables)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' ParametrosAlgoritmo follows the same JSON round trip as the portable types, and its reader
    ''' renames no keys.
    ''' </summary>
    Friend Shared Function SerializaParametrosAlgoritmos(ByVal Parametros As ParametrosAlgoritmo) As String
        'Cargamos los datos iniciales de la clase
        Dim DCParametros As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosAlgoritmo))
        Dim StreamParametros As New System.IO.MemoryStream
        'Serializamos
        DCParametros.WriteObject(StreamParametros, Parametros)
        Dim ArrayParametros As Byte() = StreamParametros.ToArray
        StreamParametros.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArrayParametros)
    End Function

    Friend Shared Function DeserializaParametrosAlgoritmos(ByVal ParametrosJson As String) As ParametrosAlgoritmo
        Try
            'Cargamos los datos iniciales de la clase
            Dim DCParametros As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosAlgoritmo))
            Dim StreamParametros As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(ParametrosJson))
            'Deserializamos
            Return DirectCast(DCParametros.ReadObject(StreamParametros), ParametrosAlgoritmo)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    Friend Shared Function SerializaParametrosLineal(ByVal ParametrosLineales As ParametrosLinealesPortables) As String
        'Cargamos los datos iniciales de la clase
        Dim DCLineal As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosLinealesPortables))
        Dim StreamLineal As New System.IO.MemoryStream
        'Serializamos
        DCLineal.WriteObject(StreamLineal, ParametrosLineales)
        Dim ArrayLineal As Byte() = StreamLineal.ToArray
        StreamLineal.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArrayLineal)
    End Function

    Friend Shared Function DeserializaParametrosLineal(ByVal ParametrosLinealesJson As String) As ParametrosLinealesPortables
        Try
            'Cargamos los datos iniciales de la clase
            Dim DCLineal As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosLinealesPortables))
            Dim StreamLineal As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(ParametrosLinealesJson))
            'Deserializamos
            Return DirectCast(DCLineal.ReadObject(StreamLineal), ParametrosLinealesPortables)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    Friend Shared Function SerializaParametrosAutomata(ByVal ParametrosAutomatas As ParametrosAutomatasPortables) As String
        'Cargamos los datos iniciales de la clase
        Dim DCAutomata As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosAutomatasPortables))
        Dim StreamAutomata As New System.IO.MemoryStream
        'Serializamos
        DCAutomata.WriteObject(StreamAutomata, ParametrosAutomatas)
        Dim ArrayAutomata As Byte() = StreamAutomata.ToArray
        StreamAutomata.Close()
        'Devolvemos el código JSON como string
        Return System.Text.Encoding.UTF8.GetString(ArrayAutomata)
    End Function

    ''' <summary>
    ''' A Nothing result means the text could not be read as ParametrosAutomatasPortables. The Catch
    ''' keeps no details of the exception.
    ''' </summary>
    Friend Shared Function DeserializaParametrosAutomata(ByVal ParametrosAutomatasJson As String) As ParametrosAutomatasPortables
        Try
            'Cargamos los datos iniciales de la clase
            Dim DCAutomata As New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(ParametrosAutomatasPortables))
            Dim StreamAutomata As New System.IO.MemoryStream(Text.Encoding.UTF8.GetBytes(ParametrosAutomatasJson))
            'Deserializamos
            Return DirectCast(DCAutomata.ReadObject(StreamAutomata), ParametrosAutomatasPortables)
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
#End Region

End Class
