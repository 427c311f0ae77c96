Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Math
Imports System.Text
Imports Microsoft.Win32
Imports System.Web

Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

#Region "1.- Globales "
#End Region
#Region "2.- Comunes"
    ''' <summary>
    ''' 12.- Si se edita el contenido de una componente establece el parámetro
    ''' correspondiente a esa componente
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="Componentes"></param>
    ''' <param name="Parametro"></param>
    Private Sub TXTParametroLostFocus(ByVal sender As Object, ByVal Componentes As Enumeraciones.ComponentesParametro, ByVal Parametro As Enumeraciones.Parametros)

        ' 12.1.- Si no es nulo el objeto
        If IsNothing(sender) = False Then
            ' 12.2.- Si es TextBox
            If sender.GetType().Name = GetType(TextBox).Name Then

                ' 12.3.- Cast de sender al tipo concreto, en este caso TextBox
                Dim TXTBox = CType(sender, TextBox)

                ' 12.4.- Ponemos a False el indicador de límite de zoom alcanzado
                LimiteZoom = False

                ' 12.5.- Antes de empezar con el asistente de formato rapidito de localización en cascada
                ' sustituimos las comas por los separadores decimales locales
                TXTBox.Text = Replace(TXTBox.Text, ",", Comun.SeparadorDecimal)

                ' 12.5.- Sustituimos los puntos por los separadores decimales locales. ( No interpreta como separador de miles )
                TXTBox.Text = Replace(TXTBox.Text, ".", Comun.SeparadorDecimal)

                ' 12.6.- Si TXTBox no está vacío
                If String.IsNullOrEmpty(TXTBox.Text) = False Then

                    ' 12.7.- Si se trata del radio de escape - Es un caso especial porque es el único parámetro
                    ' que no toma nunca valores negativos y su valor por debajo de 0 es equivalente a un radio
                    ' de escape = 0, lo que significa no activar el radio de escape y su uso para colorear, así que
                    ' no tiene sentido que este parámetro tome un valor negativo por lo que forzaremos su mínimo
                    ' a 0 en este caso
                    If Parametro = Enumeraciones.Parametros.RADIO_ESCAPE AndAlso TXTBox.Text.StartsWith("-") Then
                        ' These branches are exclusive and are tested in order. A lone "-" for the
                        ' escape radius becomes "0" here and never reaches the "-" case below. Any
                        ' radius text starting with "-", even "-0.5", is replaced rather than
                        ' negated.
                        TXTBox.Text = "0"

                        ' 12.8.- Si se trata de la tolerancia
                    ElseIf Parametro = Enumeraciones.Parametros.TOLERANCIA AndAlso TXTBox.Text.StartsWith("-") Then
                        ' Tolerance and zoom must stay positive. 1.0E-17 is also the floor that
                        ' both are held to further down.
                        TXTBox.Text = FormateaNumero(1.0E-17, 17, False)

                        ' 12.9.- Si se trata del zoom - Es otro de los casos especiales que no toma valores negativos
                    ElseIf Parametro = Enumeraciones.Parametros.ZOOM AndAlso TXTBox.Text.StartsWith("-") Then
                        TXTBox.Text = FormateaNumero(1.0E-17, 17, False)
                    ElseIf TXTBox.Text = "-" Or TXTBox.Text = Comun.SeparadorDecimal Then
                        ' 12.10.- Situación especial, para permitir borrar el último caracter y dejar el input en blanco '
                        '############################################################################################# '
                        '#######################  NO SE CORRIGE SI ES: "-" o separadordecimal ######################## '
                        '#############################################################################################
                        TXTBox.Text = "0"

                        ' 12.11.- Se ha borrado el número entero y el separador decimal nos quedamos con el 0 entero
                    ElseIf TXTBox.Text.StartsWith(Comun.SeparadorDecimal) Then
                        ' ".5" becomes "0.5". This is reached only when the text does not start
                        ' with "-".
                        TXTBox.Text = Replace(TXTBox.Text, Comun.SeparadorDecimal, "0" & Comun.SeparadorDecimal)

                        ' 12.12.- Caso especial, el último caracter es el separador decimal, en est caso se borra
                        '           este caracter - Caso especial de introducción
                        '#############################################################################################
                        '###########  ESTE CASO ES SI PONE EL SEPARADOR DECIMAL AL FINAL DEL NUMERO   ################
                        '################################################################################### ##########
                    ElseIf InStr(TXTBox.Text, Comun.SeparadorDecimal) = Len(TXTBox.Text) Then
                        ' InStr gives the 1-based position of the first separator, so this matches
                        ' only when that first separator is the last character. For example, "12."
                        ' becomes "12".
                        TXTBox.Text = Strings.Left(TXTBox.Text, Len(TXTBox.Text) - 1)

                        ' 12.13.- Se ha borrado el número entero y el separador decimal nos quedamos con el 0 entero y negativo
                        '            Caso extremo de borrar mucho.
                    ElseIf TXTBox.Text.StartsWith("-" & Comun.SeparadorDecimal) Then
                        ' "-.5" becomes "-0.5". Radius, tolerance and zoom never reach this
                        ' branch, because a leading "-" for them was already replaced above.
                        TXTBox.Text = Replace(TXTBox.Text, "-" & Comun.SeparadorDecimal, "-0" & Comun.SeparadorDecimal)

                    End If

                    ' 12.14.- Si el contenido de la caja de texto no puede convertirse a entero o doble
                    If ConvertibleADouble(TXTBox.Text, Comun.CIMostrar) = False OrElse (StringToDouble(TXTBox.Text, Comun.CIMostrar) = 0 AndAlso TXTBox.Text <> "0") Then

                        ' 12.15.- Si el parámetro fallido es el zoom o la tolerancia ponemos un valor por defecto 1.0E-17
                        If Parametro = Enumeraciones.Parametros.ZOOM OrElse Parametro = Enumeraciones.Parametros.TOLERANCIA Then
                            ' Text that parses to 0 but is not literally "0", such as "0.0" or
                            ' "-0", also lands here. Zoom and tolerance get 1.0E-17 instead of 0
                            ' because neither may be zero or negative.
                            TXTBox.Text = FormateaNumero(1.0E-17, 17, False)
                        Else
                            ' 12.16.- Si el parámetro no es el zoom o la tolerancia ponemos un valor por defecto 0
                            TXTBox.Text = "0"

                        End If
                    Else

                        ' 12.17.- Si se trata de la tolerancia el mínimo es 1.0E-17 y el máximo 1
                        If Parametro = Enumeraciones.Parametros.TOLERANCIA AndAlso (Consultas.EsAlgoritmoConTolerancia(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) OrElse Consultas.EsFormulaTolerancia(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo, Comun.MainFormInstance.FRMActivo._Parametros.Formula)) Then
                            ' The range 1.0E-17 to 1 applies only when the active algorithm or
                            ' formula uses tolerance. Otherwise tolerance falls through to the
                            ' general range below, so values above 1 are kept.
                            If StringToDouble(TXTBox.Text, Comun.CIMostrar) > 1 Then
                                TXTBox.Text = "1"
                            ElseIf StringToDouble(TXTBox.Text, Comun.CIMostrar) < 1.0E-17 Then

                                TXTBox.Text = FormateaNumero(1.0E-17, 17, False)

                            Else
                                ' With 17 decimals, 1.0E-17 is the last digit that still shows, so
                                ' the floor and the number of decimals must change together.
                                TXTBox.Text = FormateaNumero(StringToDouble(TXTBox.Text, Comun.CIMostrar), 17, True)
                            End If

                        Else

                            ' 12.18.- Si el zoom es superior al máximo double lo forzamos a double.maxvalue
                            If Parametro = Enumeraciones.Parametros.ZOOM AndAlso StringToDouble(TXTBox.Text, Comun.CIMostrar) > Double.MaxValue Then
                                ' No finite Double is greater than Double.MaxValue, so only
                                ' positive infinity takes this branch.
                                TXTBox.Text = Double.MaxValue.ToString

                                ' 12.19.- Si el zoom es menor o igual que 0 lo forzamos a 1.0E-17.
                            ElseIf Parametro = Enumeraciones.Parametros.ZOOM AndAlso StringToDouble(TXTBox.Text, Comun.CIMostrar) <= 0 Then
                                ' A literal "0" passes the conversion check above and is caught
                                ' here instead.
                                TXTBox.Text = FormateaNumero(1.0E-17, 17, False)

                                ' 12.20.- Si el parámetro no es zoom y el valor es mayor que MaxValue lo forzamos al máximo valor
                            ElseIf Parametro <> Enumeraciones.Parametros.ZOOM AndAlso StringToDouble(TXTBox.Text, Comun.CIMostrar) > Integer.MaxValue Then
                                ' Every parameter except zoom is held within plus or minus
                                ' 2147483647, including the centre, the constants and the
                                ' transform coefficients. The lower bound is one above
                                ' Integer.MinValue, so the range is symmetric.
                                TXTBox.Text = Integer.MaxValue.ToString

                                ' 12.21.- Si el parámetro no es zoom y el valor es menor que -2147483647 lo forzamos a ese valor
                            ElseIf Parametro <> Enumeraciones.Parametros.ZOOM AndAlso StringToDouble(TXTBox.Text, Comun.CIMostrar) < -2147483647 Then
                                TXTBox.Text = (-2147483647).ToString

                            Else
                                ' 12.21.- Tratamos el valor del cuadro de texto a 17 decimales eliminando ceros a la derecha
                                TXTBox.Text = FormateaNumero(StringToDouble(TXTBox.Text, Comun.CIMostrar), 17, True)

                            End If

                        End If
                    End If
                Else
                    ' 12.22.- Si el parámetro es el zoom ponemos un valor por defecto 1.0E-17
                    If Parametro = Enumeraciones.Parametros.ZOOM Then
                        ' For empty text, only zoom gets a non-zero default. Every other
                        ' parameter, tolerance included, becomes "0".
                        TXTBox.Text = FormateaNumero(1.0E-17, 17, False)
                    Else
                        ' 12.23.- Si el parámetro no es zoom lo ponemos a 0
                        TXTBox.Text = "0"
                    End If
                End If

                ' 12.24.- ¿Que parte del parámetro vamos a manipular?
                Select Case Componentes
                    ' 12.25.- Si se trata del componente real del parámetro
                    Case Enumeraciones.ComponentesParametro.R_COMPLEJO
                        ' 12.26.- ¿Que parámetro vamos a manipular?
                        Select Case Parametro
                            ' The centre is applied only through the combined real and imaginary
                            ' case, which reads both coordinate boxes. An edit of a single
                            ' component therefore changes nothing here.
                            Case Enumeraciones.Parametros.CENTRO, Enumeraciones.Parametros.ITERACIONES
                            Case Enumeraciones.Parametros.C_JULIA
                                ' Complex is immutable, so each edit builds a new value and keeps
                                ' the other component as it was. The same pattern is used for J,
                                ' R, D and the initial Z, and for the imaginary part below.
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteC = New Complex(StringToDouble(TXTBox.Text, Comun.CIMostrar), Comun.MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary)
                            Case Enumeraciones.Parametros.J_JUFUN
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteJ = New Complex(StringToDouble(TXTBox.Text, Comun.CIMostrar), Comun.MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary)

                            Case Enumeraciones.Parametros.R_RELAJACION
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteR = New Complex(StringToDouble(TXTBox.Text, Comun.CIMostrar), Comun.MainFormInstance.FRMActivo._Parametros.ConstanteR.Imaginary)
                            Case Enumeraciones.Parametros.D_DISTORSION
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteD = New Complex(StringToDouble(TXTBox.Text, Comun.CIMostrar), Comun.MainFormInstance.FRMActivo._Parametros.ConstanteD.Imaginary)
                            Case Enumeraciones.Parametros.Z_INICIAL
                                Comun.MainFormInstance.FRMActivo._Parametros.ZInicial = New Complex(StringToDouble(TXTBox.Text, Comun.CIMostrar), Comun.MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary)

                            Case Enumeraciones.Parametros.Z_EXPONENTE
                                Comun.MainFormInstance.FRMActivo._Parametros.ExponenteDeZ = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                                ' This derived value is kept in step with the exponent: it is the
                                ' exponent's magnitude, never below 2. Example: -3 gives 3, and
                                ' 1.5 gives 2.
                                Comun.MainFormInstance.FRMActivo._Parametros.auxExponenteEfectivoIteracionSuaveRE = Max(Abs(Comun.MainFormInstance.FRMActivo._Parametros.ExponenteDeZ), 2)
                            Case Enumeraciones.Parametros.RADIO_ESCAPE
                                Comun.MainFormInstance.FRMActivo._Parametros.RadioEscape = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                                ' This caches the square of the radius, so a radius of 2 gives 4.
                                ' Any other place that sets RadioEscape must refresh this value as
                                ' well.
                                Comun.MainFormInstance.FRMActivo._Parametros.auxRadioEscape2 = Math.Pow(Comun.MainFormInstance.FRMActivo._Parametros.RadioEscape, 2)

                                ' This runs only after both the radius and its square have been
                                ' stored.
                                If Comun.MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape Then Comun.MainFormInstance.FRMActivo._Parametros.InicializaFormaEscape()
                            Case Enumeraciones.Parametros.TOLERANCIA
                                Comun.MainFormInstance.FRMActivo._Parametros.Tolerancia = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.ZOOM
                                Dim auxFXmin, auxFXmax, auxFYmin, auxFYmax As Double
                                ' The new bounds go into locals first and are committed only when
                                ' the limit check passes, so a refused zoom leaves the image's
                                ' bounds untouched.
                                EstableceCoordenadasZoom(Comun.MainFormInstance.FRMActivo, auxFXmin, auxFXmax, auxFYmin, auxFYmax, StringToDouble(TXTBox.Text, Comun.CIMostrar), Nothing)

                                ' This check takes the Y bounds before the X bounds, unlike the
                                ' call above. Keep each call's own order when editing either one.
                                If Comun.MainFormInstance.FRMActivo.CompruebaLimiteZoom(auxFYmin, auxFYmax, auxFXmin, auxFXmax) = False Then
                                    Comun.MainFormInstance.FRMActivo._Parametros.FXmin = auxFXmin
                                    Comun.MainFormInstance.FRMActivo._Parametros.FXmax = auxFXmax
                                    Comun.MainFormInstance.FRMActivo._Parametros.FYmin = auxFYmin
                                    Comun.MainFormInstance.FRMActivo._Parametros.FYmax = auxFYmax
                                Else
                                    LimiteZoom = True
                                    Static tt As New ToolTip
                                    ' One ToolTip is kept and reused for every refusal. It appears at the
                                    ' right edge of the zoom box for 2000 ms.
                                    tt.Show(Comun.Recursos.GetString("FRMLienzo_LimiteDeZoom", Comun.CIRecursos), TXTZoom, TXTZoom.Width, 0, 2000)
                                    ' The refused value is replaced by the zoom that the current
                                    ' bounds still give, so the box never shows a zoom that was
                                    ' not applied.
                                    TXTZoom.Text = FormateaNumero(DameZoom(Comun.MainFormInstance.FRMActivo), 17, True)
                                End If

                        End Select

                        '############################################################################################'
                        '########################  PARTE IMAGINARIA DEL PARAMETRO  ##################################'
                        '############################################################################################'
                        ' 12.XX.- Si se trata del componente imaginario del parámetro
                    Case Enumeraciones.ComponentesParametro.I_COMPLEJO

                        ' 12.xx.- ¿Que parámetro vamos a manipular?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.C_JULIA
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteC = New Complex(Comun.MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, StringToDouble(TXTBox.Text, Comun.CIMostrar))
                            Case Enumeraciones.Parametros.J_JUFUN
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteJ = New Complex(Comun.MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, StringToDouble(TXTBox.Text, Comun.CIMostrar))
                            Case Enumeraciones.Parametros.R_RELAJACION
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteR = New Complex(Comun.MainFormInstance.FRMActivo._Parametros.ConstanteR.Real, StringToDouble(TXTBox.Text, Comun.CIMostrar))
                            Case Enumeraciones.Parametros.D_DISTORSION
                                Comun.MainFormInstance.FRMActivo._Parametros.ConstanteD = New Complex(Comun.MainFormInstance.FRMActivo._Parametros.ConstanteD.Real, StringToDouble(TXTBox.Text, Comun.CIMostrar))
                            Case Enumeraciones.Parametros.Z_INICIAL
                                Comun.MainFormInstance.FRMActivo._Parametros.ZInicial = New Complex(Comun.MainFormInstance.FRMActivo._Parametros.ZInicial.Real, StringToDouble(TXTBox.Text, Comun.CIMostrar))
                        End Select

                        '############################################################################################'
                        '##########################################################################################'
                        '############################################################################################'
                        ' 12.XX.- Si se trata de ambos componentes, real e imaginario, del parámetro
                    Case Enumeraciones.ComponentesParametro.RI_COMPLEJO

                        ' 12.xx.- ¿Que parámetro vamos a manipular?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.CENTRO
                                ' The typed centre is in the on-screen, rotated orientation.
                                ' Rotating it by minus Rotacion brings it back into the unrotated
                                ' space where FXmin to FYmax are kept. Both coordinate boxes are
                                ' read here, not only the one that lost focus, so the other box's
                                ' text is used as it stands.
                                Dim auxc As Complex = ComplexPlugin.Rotar(New Complex(StringToDouble(TXTCoordenadaCentralX.Text, Comun.CIMostrar), StringToDouble(TXTCoordenadaCentralY.Text, Comun.CIMostrar)), -Comun.MainFormInstance.FRMActivo._Parametros.Rotacion)
                                Dim r, i As Double
                                ' Width and height must be read before any bound is overwritten.
                                ' The edit only pans, so both stay the same. Example: FXmin -2 and
                                ' FXmax 1 give r = 3, and a centre real part of 0.5 then gives
                                ' bounds -1 to 2.
                                r = Comun.MainFormInstance.FRMActivo._Parametros.FXmax - Comun.MainFormInstance.FRMActivo._Parametros.FXmin
                                i = Comun.MainFormInstance.FRMActivo._Parametros.FYmax - Comun.MainFormInstance.FRMActivo._Parametros.FYmin
                                Comun.MainFormInstance.FRMActivo._Parametros.FXmin = auxc.Real - r / 2
                                Comun.MainFormInstance.FRMActivo._Parametros.FXmax = auxc.Real + r / 2

                                Comun.MainFormInstance.FRMActivo._Parametros.FYmin = auxc.Imaginary - i / 2
                                Comun.MainFormInstance.FRMActivo._Parametros.FYmax = auxc.Imaginary + i / 2
                        End Select

                        '############################################################################################'
                        '################################  PRIMERA TRANSFORMACION   #################################'
                        '############################################################################################'
                        ' 12.XX.- Vamos a operar con el parámetro A de la transformación
                    Case Enumeraciones.ComponentesParametro.A_TRANSFORMACION

                        ' 12.xx.- ¿Que transformación vamos a editar?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.TRANSFORMACION_00
                                ' TRANSFORMACION_00 to TRANSFORMACION_07 map to indexes 0 to 7, so
                                ' Transformaciones needs at least 8 entries. The same mapping
                                ' repeats for coefficients B to F below.
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(0).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_01
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(1).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_02
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(2).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_03
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(3).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_04
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(4).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_05
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(5).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_06
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(6).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_07
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(7).A = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                        End Select

                        '############################################################################################'
                        '##########################################################################################'
                        '############################################################################################'
                        ' 12.XX.- Vamos a operar con el parámetro B de la transformación
                    Case Enumeraciones.ComponentesParametro.B_TRANSFORMACION

                        ' 12.xx.- ¿Que transformación vamos a editar?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.TRANSFORMACION_00
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(0).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_01
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(1).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_02
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(2).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_03
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(3).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_04
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(4).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_05
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(5).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_06
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(6).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_07
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(7).B = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                        End Select

                        '############################################################################################'
                        '##########################################################################################'
                        '############################################################################################'
                        ' 12.XX.- Vamos a operar con el parámetro C de la transformación
                    Case Enumeraciones.ComponentesParametro.C_TRANSFORMACION

                        ' 12.xx.- ¿Que transformación vamos a editar?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.TRANSFORMACION_00
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(0).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_01
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(1).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_02
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(2).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_03
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(3).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_04
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(4).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_05
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(5).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_06
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(6).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_07
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(7).C = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                        End Select

                        '############################################################################################'
                        '##########################################################################################'
                        '############################################################################################'
                        ' 12.XX.- Vamos a operar con el parámetro D de la transformación
                    Case Enumeraciones.ComponentesParametro.D_TRANSFORMACION

                        ' 12.xx.- ¿Que transformación vamos a editar?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.TRANSFORMACION_00
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(0).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_01
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(1).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_02
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(2).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_03
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(3).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_04
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(4).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_05
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(5).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_06
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(6).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_07
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(7).D = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                        End Select

                        '############################################################################################'
                        '##########################################################################################'
                        '############################################################################################'
                        ' 12.XX.- Vamos a operar con el parámetro E de la transformación
                    Case Enumeraciones.ComponentesParametro.E_TRANSFORMACION

                        ' 12.xx.- ¿Que transformación vamos a editar?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.TRANSFORMACION_00
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(0).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_01
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(1).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_02
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(2).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_03
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(3).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_04
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(4).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_05
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(5).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_06
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(6).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_07
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(7).E = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                        End Select

                        '############################################################################################'
                        '##########################################################################################'
                        '############################################################################################'
                        ' 12.XX.- Vamos a operar con el parámetro F de la transformación
                    Case Enumeraciones.ComponentesParametro.F_TRANSFORMACION

                        ' 12.xx.- ¿Que transformación vamos a editar?
                        Select Case Parametro
                            Case Enumeraciones.Parametros.TRANSFORMACION_00
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(0).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_01
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(1).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_02
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(2).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_03
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(3).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_04
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(4).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_05
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(5).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_06
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(6).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                            Case Enumeraciones.Parametros.TRANSFORMACION_07
                                Comun.MainFormInstance.FRMActivo._Parametros.Transformaciones(7).F = StringToDouble(TXTBox.Text, Comun.CIMostrar)
                        End Select

                        '############################################################################################'
                        '##########################################################################################'
                        '############################################################################################'


                End Select
                ' This is called after the value is stored, for every parameter and component,
                ' including the cases that change nothing.
                ConfiguraIndicadoresIncoherencia()

                Dim sizeToTest As System.Drawing.Size = TextRenderer.MeasureText(TXTBox.Text, TXTBox.Font)
                If sizeToTest.Width > TXTBox.ClientSize.Width Then
                    ' When the text is wider than the box, the caret moves to the start so the
                    ' leading digits stay in view.
                    TXTBox.Select(0, 0)
                End If
                ' The timer is stopped only on this path, when sender is a TextBox. Any other
                ' sender leaves it running.
                TemporizadorParametrosPendientes.Stop()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Tabs are matched by Name, and a tab with no case here returns Nothing, so callers must
    ''' handle that. A new fractal tab needs its own case. The method expects a tab to be selected.
    ''' </summary>
    Friend Function DameHSBJuliterActivo() As HScrollBar
        Select Case TCFractales.SelectedTab.Name
            Case TPMandelbrot.Name
                Return HSBIteracionJuliterMandelbrot
            Case TPPhoenix.Name
                Return HSBIteracionJuliterPhoenix
            Case TPBurningShip.Name
                Return HSBIteracionJuliterBShip
            Case TPMagnet.Name
                Return HSBIteracionJuliterMagnet
            Case TPLambda.Name
                Return HSBIteracionJuliterLambda
            Case TPSpider.Name
                Return HSBIteracionJuliterSpider
            Case TPManowar.Name
                Return HSBIteracionJuliterManowar
            Case TPNova.Name
                Return HSBIteracionJuliterNova
            Case TPFormula.Name
                Return HSBIteracionJuliterFormula
            Case Else
                Return Nothing
        End Select
    End Function


#End Region

End Class
