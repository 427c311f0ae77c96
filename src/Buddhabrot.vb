Imports System.Numerics

''' <summary>
''' Holds the output size, the viewing window and the sub-pixel steps for the Buddhabrot.
''' </summary>
Friend Class Buddhabrot

#Region "Declaraciones 'Datos Buddhabrot'"

    ' Definición plano de salida (integeres)
    Dim width As Integer
    Dim height As Integer

    ' Definición del plano de cálculo y visualización (float)
    Private FXmin As Double
    Private FXmax As Double
    Private FYmin As Double
    Private FYmax As Double
    Private RepartoXSeleccion As Double
    Private RepartoYSeleccion As Double
    Private antialias As Integer
    Private SubSaltoX As Double
    Private SubSaltoY As Double

    ' Parámetros algoritmo 
    Private rotacion As Double
    Private auxRadioEscape2 As Double

    Private esModoInverso As Boolean

#End Region

#Region "Constructor 'Datos Buddhabrot'"

    ''' <summary>
    ''' rejillaAntialias is the side of the sample grid inside one pixel, so it must be at least
    ''' 1. The rotation is stored negated.
    ''' </summary>
    Sub New(Ancho As Integer, Alto As Integer, parametros As ParametrosAlgoritmo, rejillaAntialias As Integer)

        esModoInverso = Consultas.EsModoInverso(parametros.Algoritmo)

        ' Definición plano de salida (integeres)
        Me.width = Ancho
        Me.height = Alto
        ' Definición del plano de cálculo y visualización (double)
        Me.FXmin = parametros.FXmin
        Me.FXmax = parametros.FXmax
        Me.FYmin = parametros.FYmin
        Me.FYmax = parametros.FYmax
        ' Salto de extracción de los datos
        Me.RepartoXSeleccion = (Me.FXmax - Me.FXmin) / width
        Me.RepartoYSeleccion = (Me.FYmax - Me.FYmin) / height
        ' Antialias
        Me.antialias = rejillaAntialias
        ' One pixel is split into antialias × antialias samples. For example, a pixel size of
        ' 0.01 with antialias 4 gives a step of 0.0025.
        Me.SubSaltoX = Me.RepartoXSeleccion / antialias
        Me.SubSaltoY = Me.RepartoYSeleccion / antialias
        ' Parámetros algoritmo
        Me.rotacion = -parametros.Rotacion
        Me.auxRadioEscape2 = parametros.auxRadioEscape2

    End Sub

#End Region

End Class
