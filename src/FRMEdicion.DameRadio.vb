' Maps each orbit trap algorithm kind to one of six radius values kept on the form, and sends any
' kind not listed to a fixed fallback of 1.0, so callers get a radius from one lookup instead of
' repeating the grouping themselves.
Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Variables Globales"

#End Region

#Region "Funciones Privadas"

#Region "Devuelve Radio"
    ''' <summary>
    ''' Returns the radius for the given trap kind by reading the matching form member when called,
    ''' so changing one of those members changes the result for every kind in its group on the next
    ''' call.
    ''' </summary>
    Private Function DameRadio(ByVal TipoDeTrampa As Enumeraciones.AlgoritmoTrampaOrbital) As Double
        ' Select Case tests the groups from top to bottom and takes the first match, so adding a
        ' kind to a later Case list has no effect while it is still listed in an earlier one.
        Select Case TipoDeTrampa
            ' The line-based kinds (vertical, horizontal, both diagonals, and their cross and X
            ' combinations) share one radius; for example, DameRadio(CRUZ) and DameRadio(ASPA)
            ' both return RadioTrampasInfinitas.
            Case Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL, Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL, Enumeraciones.AlgoritmoTrampaOrbital.CRUZ, Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA, Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB, Enumeraciones.AlgoritmoTrampaOrbital.ASPA
                Return RadioTrampasInfinitas

            ' The small closed shapes, including the numbered polygons, share one radius; each
            ' H-suffixed kind sits next to its plain counterpart, so both always get the same
            ' value.
            Case Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO, Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO, Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO, Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE, Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ, Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA, Enumeraciones.AlgoritmoTrampaOrbital.CORAZON, Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH, Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDE, Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDEH, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H
                Return RadioTrampasPequeñas

            ' Stars and capsules share the medium radius in all their numbered, H, Thick and Slim
            ' variants.
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H
                Return RadioTrampasMedianas

            ' Only the rectangle kinds and their H variants use the large radius.
            Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H
                Return RadioTrampasGrandes

            ' Pattern and superformula traps each have a radius of their own rather than a shared
            ' group value.
            Case Enumeraciones.AlgoritmoTrampaOrbital.PATRON
                Return RadioPatron

            Case Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA
                Return RadioSuperFormula

            ' Any kind missing from every list above, including a member added to the enumeration
            ' later, lands here and gets exactly 1.0 instead of raising an error.
            Case Else
                Return 1.0

        End Select
    End Function
#End Region

#End Region

End Class
