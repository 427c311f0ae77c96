''' <summary>
''' Shared lookup tables filled once by the Inicializa routines. Every Add throws ArgumentException
''' on a repeated key, so a second run fails.
''' </summary>
Module Diccionarios

    '''<summary>Nombre del elemento integrado. Almacenado en Inglés para salvar ficheros</summary>
    Friend ElementosIntegrados As New Specialized.StringDictionary

    'CodigoAlgoritmoTipo
    Friend CodigoAlgoritmoTipo As New Dictionary(Of String, AlgoritmoFractal)
    'TipoAlgoritmoNombre
    Friend TipoAlgoritmoNombre As New Dictionary(Of AlgoritmoFractal, String)

    Friend TipoTrampaNombre As New Dictionary(Of AlgoritmoTrampaOrbital, String)

    'Key=Algoritmo Fractal, Value=Nombre para los ficheros de muestra
    Friend AlgoritmoCargaNombre As New Specialized.StringDictionary

    'Key=Nombre submenu, value=Valor para JSON
    Friend NombreAlgoritmoFormulaJSON As New Specialized.StringDictionary

End Module
