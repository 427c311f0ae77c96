Partial Class FRMRiemann
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMRiemann))
        Me.Temporizador = New System.Windows.Forms.Timer(Me.components)
        Me.PFondoGeneral = New System.Windows.Forms.Panel()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.LBLDetener = New System.Windows.Forms.Label()
        Me.LBLCentral = New System.Windows.Forms.Label()
        Me.LBLPorcentajeCentral = New System.Windows.Forms.Label()
        Me.CHKFondo = New System.Windows.Forms.CheckBox()
        Me.PBVisorCentral = New System.Windows.Forms.PictureBox()
        Me.LBLDerecha = New System.Windows.Forms.Label()
        Me.LBLPorcentajeDerecha = New System.Windows.Forms.Label()
        Me.PBVisorDerecha = New System.Windows.Forms.PictureBox()
        Me.LBLInferior = New System.Windows.Forms.Label()
        Me.LBLPorcentajeInferior = New System.Windows.Forms.Label()
        Me.PBVisorInferior = New System.Windows.Forms.PictureBox()
        Me.LBLIzquierda = New System.Windows.Forms.Label()
        Me.LBLPorcentajeIzquierda = New System.Windows.Forms.Label()
        Me.PBVisorIzquierda = New System.Windows.Forms.PictureBox()
        Me.LBLSuperior = New System.Windows.Forms.Label()
        Me.LBLPorcentajeSuperior = New System.Windows.Forms.Label()
        Me.PBVisorSuperior = New System.Windows.Forms.PictureBox()
        Me.CDColorExterior = New System.Windows.Forms.ColorDialog()
        Me.SFDGuardar = New System.Windows.Forms.SaveFileDialog()
        Me.GBImagenes = New System.Windows.Forms.GroupBox()
        Me.CHKSeleccionarTodo = New System.Windows.Forms.CheckBox()
        Me.BTNIniciarGeneracionDeImagenes = New System.Windows.Forms.Button()
        Me.CHKDerecha = New System.Windows.Forms.CheckBox()
        Me.CHKIzquierda = New System.Windows.Forms.CheckBox()
        Me.CHKInferior = New System.Windows.Forms.CheckBox()
        Me.CHKCentral = New System.Windows.Forms.CheckBox()
        Me.CHKSuperior = New System.Windows.Forms.CheckBox()
        Me.BTNGuardar = New System.Windows.Forms.Button()
        Me.BTNDescartar = New System.Windows.Forms.Button()
        Me.PFondoCHKVistas = New System.Windows.Forms.Panel()
        Me.PBProgresoGeneral = New System.Windows.Forms.ProgressBar()
        Me.GBEsfera = New System.Windows.Forms.GroupBox()
        Me.LBLTamaño = New System.Windows.Forms.Label()
        Me.CBTamaños = New System.Windows.Forms.ComboBox()
        Me.CBSombra = New System.Windows.Forms.ComboBox()
        Me.LBLSombra = New System.Windows.Forms.Label()
        Me.RBVistaTrasera = New System.Windows.Forms.RadioButton()
        Me.RBVistaDelantera = New System.Windows.Forms.RadioButton()
        Me.GBSecuencia = New System.Windows.Forms.GroupBox()
        Me.PInfoH = New System.Windows.Forms.Panel()
        Me.CHKHolograma = New System.Windows.Forms.CheckBox()
        Me.LBLFotogramasTotales = New System.Windows.Forms.Label()
        Me.LBLValorDuracion = New System.Windows.Forms.Label()
        Me.LBLValorVueltasEsfera = New System.Windows.Forms.Label()
        Me.LBLValorVueltasFoco = New System.Windows.Forms.Label()
        Me.BTNIniciarGeneracionDeSecuencia = New System.Windows.Forms.Button()
        Me.LBLFotogramasPorSegundo = New System.Windows.Forms.Label()
        Me.CBFotogramasPorSegundo = New System.Windows.Forms.ComboBox()
        Me.LBLDuracion = New System.Windows.Forms.Label()
        Me.HSBDuracion = New System.Windows.Forms.HScrollBar()
        Me.LBLIluminacionInicial = New System.Windows.Forms.Label()
        Me.CBPosicionFoco = New System.Windows.Forms.ComboBox()
        Me.LBLVueltasFoco = New System.Windows.Forms.Label()
        Me.HSBVueltasFoco = New System.Windows.Forms.HScrollBar()
        Me.LBLVueltasEsfera = New System.Windows.Forms.Label()
        Me.HSBVueltasEsfera = New System.Windows.Forms.HScrollBar()
        Me.LBLPorcentaje = New System.Windows.Forms.Label()
        Me.PVistaPreviaSecuencia = New System.Windows.Forms.Panel()
        Me.CHKPrevisualizarEsfera = New System.Windows.Forms.CheckBox()
        Me.PFondoGeneral.SuspendLayout()
        CType(Me.PBVisorCentral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVisorDerecha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVisorInferior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVisorIzquierda, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVisorSuperior, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBImagenes.SuspendLayout()
        Me.GBEsfera.SuspendLayout()
        Me.GBSecuencia.SuspendLayout()
        Me.SuspendLayout()
        '
        'Temporizador
        '
        '
        'PFondoGeneral
        '
        resources.ApplyResources(Me.PFondoGeneral, "PFondoGeneral")
        Me.PFondoGeneral.BackColor = System.Drawing.Color.Transparent
        Me.PFondoGeneral.BackgroundImage = Global.FFExplorer.My.Resources.Resources.Transparencia
        Me.PFondoGeneral.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PFondoGeneral.Controls.Add(Me.PInfo)
        Me.PFondoGeneral.Controls.Add(Me.LBLDetener)
        Me.PFondoGeneral.Controls.Add(Me.LBLCentral)
        Me.PFondoGeneral.Controls.Add(Me.LBLPorcentajeCentral)
        Me.PFondoGeneral.Controls.Add(Me.CHKFondo)
        Me.PFondoGeneral.Controls.Add(Me.PBVisorCentral)
        Me.PFondoGeneral.Controls.Add(Me.LBLDerecha)
        Me.PFondoGeneral.Controls.Add(Me.LBLPorcentajeDerecha)
        Me.PFondoGeneral.Controls.Add(Me.PBVisorDerecha)
        Me.PFondoGeneral.Controls.Add(Me.LBLInferior)
        Me.PFondoGeneral.Controls.Add(Me.LBLPorcentajeInferior)
        Me.PFondoGeneral.Controls.Add(Me.PBVisorInferior)
        Me.PFondoGeneral.Controls.Add(Me.LBLIzquierda)
        Me.PFondoGeneral.Controls.Add(Me.LBLPorcentajeIzquierda)
        Me.PFondoGeneral.Controls.Add(Me.PBVisorIzquierda)
        Me.PFondoGeneral.Controls.Add(Me.LBLSuperior)
        Me.PFondoGeneral.Controls.Add(Me.LBLPorcentajeSuperior)
        Me.PFondoGeneral.Controls.Add(Me.PBVisorSuperior)
        Me.PFondoGeneral.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PFondoGeneral.Name = "PFondoGeneral"
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.BackColor = System.Drawing.Color.White
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'LBLDetener
        '
        resources.ApplyResources(Me.LBLDetener, "LBLDetener")
        Me.LBLDetener.BackColor = System.Drawing.Color.Gray
        Me.LBLDetener.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLDetener.ForeColor = System.Drawing.Color.Black
        Me.LBLDetener.Name = "LBLDetener"
        '
        'LBLCentral
        '
        resources.ApplyResources(Me.LBLCentral, "LBLCentral")
        Me.LBLCentral.BackColor = System.Drawing.Color.Gray
        Me.LBLCentral.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLCentral.ForeColor = System.Drawing.Color.Black
        Me.LBLCentral.Name = "LBLCentral"
        '
        'LBLPorcentajeCentral
        '
        resources.ApplyResources(Me.LBLPorcentajeCentral, "LBLPorcentajeCentral")
        Me.LBLPorcentajeCentral.BackColor = System.Drawing.Color.Gray
        Me.LBLPorcentajeCentral.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLPorcentajeCentral.ForeColor = System.Drawing.Color.Black
        Me.LBLPorcentajeCentral.Name = "LBLPorcentajeCentral"
        '
        'CHKFondo
        '
        resources.ApplyResources(Me.CHKFondo, "CHKFondo")
        Me.CHKFondo.BackColor = System.Drawing.Color.Gray
        Me.CHKFondo.ForeColor = System.Drawing.Color.Black
        Me.CHKFondo.Name = "CHKFondo"
        Me.CHKFondo.UseVisualStyleBackColor = False
        '
        'PBVisorCentral
        '
        resources.ApplyResources(Me.PBVisorCentral, "PBVisorCentral")
        Me.PBVisorCentral.BackColor = System.Drawing.Color.Transparent
        Me.PBVisorCentral.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVisorCentral.Name = "PBVisorCentral"
        Me.PBVisorCentral.TabStop = False
        '
        'LBLDerecha
        '
        resources.ApplyResources(Me.LBLDerecha, "LBLDerecha")
        Me.LBLDerecha.BackColor = System.Drawing.Color.Gray
        Me.LBLDerecha.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLDerecha.ForeColor = System.Drawing.Color.Black
        Me.LBLDerecha.Name = "LBLDerecha"
        '
        'LBLPorcentajeDerecha
        '
        resources.ApplyResources(Me.LBLPorcentajeDerecha, "LBLPorcentajeDerecha")
        Me.LBLPorcentajeDerecha.BackColor = System.Drawing.Color.Gray
        Me.LBLPorcentajeDerecha.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLPorcentajeDerecha.ForeColor = System.Drawing.Color.Black
        Me.LBLPorcentajeDerecha.Name = "LBLPorcentajeDerecha"
        '
        'PBVisorDerecha
        '
        resources.ApplyResources(Me.PBVisorDerecha, "PBVisorDerecha")
        Me.PBVisorDerecha.BackColor = System.Drawing.Color.Transparent
        Me.PBVisorDerecha.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVisorDerecha.Name = "PBVisorDerecha"
        Me.PBVisorDerecha.TabStop = False
        '
        'LBLInferior
        '
        resources.ApplyResources(Me.LBLInferior, "LBLInferior")
        Me.LBLInferior.BackColor = System.Drawing.Color.Gray
        Me.LBLInferior.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLInferior.ForeColor = System.Drawing.Color.Black
        Me.LBLInferior.Name = "LBLInferior"
        '
        'LBLPorcentajeInferior
        '
        resources.ApplyResources(Me.LBLPorcentajeInferior, "LBLPorcentajeInferior")
        Me.LBLPorcentajeInferior.BackColor = System.Drawing.Color.Gray
        Me.LBLPorcentajeInferior.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLPorcentajeInferior.ForeColor = System.Drawing.Color.Black
        Me.LBLPorcentajeInferior.Name = "LBLPorcentajeInferior"
        '
        'PBVisorInferior
        '
        resources.ApplyResources(Me.PBVisorInferior, "PBVisorInferior")
        Me.PBVisorInferior.BackColor = System.Drawing.Color.Transparent
        Me.PBVisorInferior.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVisorInferior.Name = "PBVisorInferior"
        Me.PBVisorInferior.TabStop = False
        '
        'LBLIzquierda
        '
        resources.ApplyResources(Me.LBLIzquierda, "LBLIzquierda")
        Me.LBLIzquierda.BackColor = System.Drawing.Color.Gray
        Me.LBLIzquierda.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLIzquierda.ForeColor = System.Drawing.Color.Black
        Me.LBLIzquierda.Name = "LBLIzquierda"
        '
        'LBLPorcentajeIzquierda
        '
        resources.ApplyResources(Me.LBLPorcentajeIzquierda, "LBLPorcentajeIzquierda")
        Me.LBLPorcentajeIzquierda.BackColor = System.Drawing.Color.Gray
        Me.LBLPorcentajeIzquierda.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLPorcentajeIzquierda.ForeColor = System.Drawing.Color.Black
        Me.LBLPorcentajeIzquierda.Name = "LBLPorcentajeIzquierda"
        '
        'PBVisorIzquierda
        '
        resources.ApplyResources(Me.PBVisorIzquierda, "PBVisorIzquierda")
        Me.PBVisorIzquierda.BackColor = System.Drawing.Color.Transparent
        Me.PBVisorIzquierda.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVisorIzquierda.Name = "PBVisorIzquierda"
        Me.PBVisorIzquierda.TabStop = False
        '
        'LBLSuperior
        '
        resources.ApplyResources(Me.LBLSuperior, "LBLSuperior")
        Me.LBLSuperior.BackColor = System.Drawing.Color.Gray
        Me.LBLSuperior.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLSuperior.ForeColor = System.Drawing.Color.Black
        Me.LBLSuperior.Name = "LBLSuperior"
        '
        'LBLPorcentajeSuperior
        '
        resources.ApplyResources(Me.LBLPorcentajeSuperior, "LBLPorcentajeSuperior")
        Me.LBLPorcentajeSuperior.BackColor = System.Drawing.Color.Gray
        Me.LBLPorcentajeSuperior.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLPorcentajeSuperior.ForeColor = System.Drawing.Color.Black
        Me.LBLPorcentajeSuperior.Name = "LBLPorcentajeSuperior"
        '
        'PBVisorSuperior
        '
        resources.ApplyResources(Me.PBVisorSuperior, "PBVisorSuperior")
        Me.PBVisorSuperior.BackColor = System.Drawing.Color.Transparent
        Me.PBVisorSuperior.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVisorSuperior.Name = "PBVisorSuperior"
        Me.PBVisorSuperior.TabStop = False
        '
        'CDColorExterior
        '
        Me.CDColorExterior.AnyColor = True
        Me.CDColorExterior.FullOpen = True
        Me.CDColorExterior.SolidColorOnly = True
        '
        'SFDGuardar
        '
        resources.ApplyResources(Me.SFDGuardar, "SFDGuardar")
        '
        'GBImagenes
        '
        resources.ApplyResources(Me.GBImagenes, "GBImagenes")
        Me.GBImagenes.Controls.Add(Me.CHKSeleccionarTodo)
        Me.GBImagenes.Controls.Add(Me.BTNIniciarGeneracionDeImagenes)
        Me.GBImagenes.Controls.Add(Me.CHKDerecha)
        Me.GBImagenes.Controls.Add(Me.CHKIzquierda)
        Me.GBImagenes.Controls.Add(Me.CHKInferior)
        Me.GBImagenes.Controls.Add(Me.CHKCentral)
        Me.GBImagenes.Controls.Add(Me.CHKSuperior)
        Me.GBImagenes.Controls.Add(Me.BTNGuardar)
        Me.GBImagenes.Controls.Add(Me.BTNDescartar)
        Me.GBImagenes.Controls.Add(Me.PFondoCHKVistas)
        Me.GBImagenes.Name = "GBImagenes"
        Me.GBImagenes.TabStop = False
        '
        'CHKSeleccionarTodo
        '
        resources.ApplyResources(Me.CHKSeleccionarTodo, "CHKSeleccionarTodo")
        Me.CHKSeleccionarTodo.Name = "CHKSeleccionarTodo"
        Me.CHKSeleccionarTodo.UseVisualStyleBackColor = True
        '
        'BTNIniciarGeneracionDeImagenes
        '
        resources.ApplyResources(Me.BTNIniciarGeneracionDeImagenes, "BTNIniciarGeneracionDeImagenes")
        Me.BTNIniciarGeneracionDeImagenes.Name = "BTNIniciarGeneracionDeImagenes"
        Me.BTNIniciarGeneracionDeImagenes.UseVisualStyleBackColor = True
        '
        'CHKDerecha
        '
        resources.ApplyResources(Me.CHKDerecha, "CHKDerecha")
        Me.CHKDerecha.BackColor = System.Drawing.Color.Gray
        Me.CHKDerecha.Name = "CHKDerecha"
        Me.CHKDerecha.UseVisualStyleBackColor = False
        '
        'CHKIzquierda
        '
        resources.ApplyResources(Me.CHKIzquierda, "CHKIzquierda")
        Me.CHKIzquierda.BackColor = System.Drawing.Color.Gray
        Me.CHKIzquierda.Name = "CHKIzquierda"
        Me.CHKIzquierda.UseVisualStyleBackColor = False
        '
        'CHKInferior
        '
        resources.ApplyResources(Me.CHKInferior, "CHKInferior")
        Me.CHKInferior.BackColor = System.Drawing.Color.Gray
        Me.CHKInferior.Name = "CHKInferior"
        Me.CHKInferior.UseVisualStyleBackColor = False
        '
        'CHKCentral
        '
        resources.ApplyResources(Me.CHKCentral, "CHKCentral")
        Me.CHKCentral.BackColor = System.Drawing.Color.Gray
        Me.CHKCentral.Name = "CHKCentral"
        Me.CHKCentral.UseVisualStyleBackColor = False
        '
        'CHKSuperior
        '
        resources.ApplyResources(Me.CHKSuperior, "CHKSuperior")
        Me.CHKSuperior.BackColor = System.Drawing.Color.Gray
        Me.CHKSuperior.Name = "CHKSuperior"
        Me.CHKSuperior.UseVisualStyleBackColor = False
        '
        'BTNGuardar
        '
        resources.ApplyResources(Me.BTNGuardar, "BTNGuardar")
        Me.BTNGuardar.Name = "BTNGuardar"
        Me.BTNGuardar.UseVisualStyleBackColor = True
        '
        'BTNDescartar
        '
        resources.ApplyResources(Me.BTNDescartar, "BTNDescartar")
        Me.BTNDescartar.Name = "BTNDescartar"
        Me.BTNDescartar.UseVisualStyleBackColor = True
        '
        'PFondoCHKVistas
        '
        resources.ApplyResources(Me.PFondoCHKVistas, "PFondoCHKVistas")
        Me.PFondoCHKVistas.BackColor = System.Drawing.Color.Gray
        Me.PFondoCHKVistas.Name = "PFondoCHKVistas"
        '
        'PBProgresoGeneral
        '
        resources.ApplyResources(Me.PBProgresoGeneral, "PBProgresoGeneral")
        Me.PBProgresoGeneral.Name = "PBProgresoGeneral"
        '
        'GBEsfera
        '
        resources.ApplyResources(Me.GBEsfera, "GBEsfera")
        Me.GBEsfera.Controls.Add(Me.LBLTamaño)
        Me.GBEsfera.Controls.Add(Me.CBTamaños)
        Me.GBEsfera.Controls.Add(Me.CBSombra)
        Me.GBEsfera.Controls.Add(Me.LBLSombra)
        Me.GBEsfera.Controls.Add(Me.RBVistaTrasera)
        Me.GBEsfera.Controls.Add(Me.RBVistaDelantera)
        Me.GBEsfera.Name = "GBEsfera"
        Me.GBEsfera.TabStop = False
        '
        'LBLTamaño
        '
        resources.ApplyResources(Me.LBLTamaño, "LBLTamaño")
        Me.LBLTamaño.Name = "LBLTamaño"
        '
        'CBTamaños
        '
        resources.ApplyResources(Me.CBTamaños, "CBTamaños")
        Me.CBTamaños.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTamaños.FormattingEnabled = True
        Me.CBTamaños.Name = "CBTamaños"
        '
        'CBSombra
        '
        resources.ApplyResources(Me.CBSombra, "CBSombra")
        Me.CBSombra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBSombra.FormattingEnabled = True
        Me.CBSombra.Items.AddRange(New Object() {resources.GetString("CBSombra.Items"), resources.GetString("CBSombra.Items1"), resources.GetString("CBSombra.Items2")})
        Me.CBSombra.Name = "CBSombra"
        '
        'LBLSombra
        '
        resources.ApplyResources(Me.LBLSombra, "LBLSombra")
        Me.LBLSombra.Name = "LBLSombra"
        '
        'RBVistaTrasera
        '
        resources.ApplyResources(Me.RBVistaTrasera, "RBVistaTrasera")
        Me.RBVistaTrasera.Name = "RBVistaTrasera"
        Me.RBVistaTrasera.UseVisualStyleBackColor = True
        '
        'RBVistaDelantera
        '
        resources.ApplyResources(Me.RBVistaDelantera, "RBVistaDelantera")
        Me.RBVistaDelantera.Checked = True
        Me.RBVistaDelantera.Name = "RBVistaDelantera"
        Me.RBVistaDelantera.TabStop = True
        Me.RBVistaDelantera.UseVisualStyleBackColor = True
        '
        'GBSecuencia
        '
        resources.ApplyResources(Me.GBSecuencia, "GBSecuencia")
        Me.GBSecuencia.Controls.Add(Me.PInfoH)
        Me.GBSecuencia.Controls.Add(Me.CHKHolograma)
        Me.GBSecuencia.Controls.Add(Me.LBLFotogramasTotales)
        Me.GBSecuencia.Controls.Add(Me.LBLValorDuracion)
        Me.GBSecuencia.Controls.Add(Me.LBLValorVueltasEsfera)
        Me.GBSecuencia.Controls.Add(Me.LBLValorVueltasFoco)
        Me.GBSecuencia.Controls.Add(Me.BTNIniciarGeneracionDeSecuencia)
        Me.GBSecuencia.Controls.Add(Me.LBLFotogramasPorSegundo)
        Me.GBSecuencia.Controls.Add(Me.CBFotogramasPorSegundo)
        Me.GBSecuencia.Controls.Add(Me.LBLDuracion)
        Me.GBSecuencia.Controls.Add(Me.HSBDuracion)
        Me.GBSecuencia.Controls.Add(Me.LBLIluminacionInicial)
        Me.GBSecuencia.Controls.Add(Me.CBPosicionFoco)
        Me.GBSecuencia.Controls.Add(Me.LBLVueltasFoco)
        Me.GBSecuencia.Controls.Add(Me.HSBVueltasFoco)
        Me.GBSecuencia.Controls.Add(Me.LBLVueltasEsfera)
        Me.GBSecuencia.Controls.Add(Me.HSBVueltasEsfera)
        Me.GBSecuencia.Name = "GBSecuencia"
        Me.GBSecuencia.TabStop = False
        '
        'PInfoH
        '
        resources.ApplyResources(Me.PInfoH, "PInfoH")
        Me.PInfoH.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoH.Name = "PInfoH"
        '
        'CHKHolograma
        '
        resources.ApplyResources(Me.CHKHolograma, "CHKHolograma")
        Me.CHKHolograma.Name = "CHKHolograma"
        Me.CHKHolograma.UseVisualStyleBackColor = True
        '
        'LBLFotogramasTotales
        '
        resources.ApplyResources(Me.LBLFotogramasTotales, "LBLFotogramasTotales")
        Me.LBLFotogramasTotales.Name = "LBLFotogramasTotales"
        '
        'LBLValorDuracion
        '
        resources.ApplyResources(Me.LBLValorDuracion, "LBLValorDuracion")
        Me.LBLValorDuracion.Name = "LBLValorDuracion"
        '
        'LBLValorVueltasEsfera
        '
        resources.ApplyResources(Me.LBLValorVueltasEsfera, "LBLValorVueltasEsfera")
        Me.LBLValorVueltasEsfera.Name = "LBLValorVueltasEsfera"
        '
        'LBLValorVueltasFoco
        '
        resources.ApplyResources(Me.LBLValorVueltasFoco, "LBLValorVueltasFoco")
        Me.LBLValorVueltasFoco.Name = "LBLValorVueltasFoco"
        '
        'BTNIniciarGeneracionDeSecuencia
        '
        resources.ApplyResources(Me.BTNIniciarGeneracionDeSecuencia, "BTNIniciarGeneracionDeSecuencia")
        Me.BTNIniciarGeneracionDeSecuencia.Name = "BTNIniciarGeneracionDeSecuencia"
        Me.BTNIniciarGeneracionDeSecuencia.UseVisualStyleBackColor = True
        '
        'LBLFotogramasPorSegundo
        '
        resources.ApplyResources(Me.LBLFotogramasPorSegundo, "LBLFotogramasPorSegundo")
        Me.LBLFotogramasPorSegundo.Name = "LBLFotogramasPorSegundo"
        '
        'CBFotogramasPorSegundo
        '
        resources.ApplyResources(Me.CBFotogramasPorSegundo, "CBFotogramasPorSegundo")
        Me.CBFotogramasPorSegundo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBFotogramasPorSegundo.FormattingEnabled = True
        Me.CBFotogramasPorSegundo.Items.AddRange(New Object() {resources.GetString("CBFotogramasPorSegundo.Items"), resources.GetString("CBFotogramasPorSegundo.Items1")})
        Me.CBFotogramasPorSegundo.Name = "CBFotogramasPorSegundo"
        '
        'LBLDuracion
        '
        resources.ApplyResources(Me.LBLDuracion, "LBLDuracion")
        Me.LBLDuracion.Name = "LBLDuracion"
        '
        'HSBDuracion
        '
        resources.ApplyResources(Me.HSBDuracion, "HSBDuracion")
        Me.HSBDuracion.Maximum = 30
        Me.HSBDuracion.Minimum = 1
        Me.HSBDuracion.Name = "HSBDuracion"
        Me.HSBDuracion.Value = 3
        '
        'LBLIluminacionInicial
        '
        resources.ApplyResources(Me.LBLIluminacionInicial, "LBLIluminacionInicial")
        Me.LBLIluminacionInicial.Name = "LBLIluminacionInicial"
        '
        'CBPosicionFoco
        '
        resources.ApplyResources(Me.CBPosicionFoco, "CBPosicionFoco")
        Me.CBPosicionFoco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPosicionFoco.FormattingEnabled = True
        Me.CBPosicionFoco.Items.AddRange(New Object() {resources.GetString("CBPosicionFoco.Items"), resources.GetString("CBPosicionFoco.Items1"), resources.GetString("CBPosicionFoco.Items2"), resources.GetString("CBPosicionFoco.Items3"), resources.GetString("CBPosicionFoco.Items4")})
        Me.CBPosicionFoco.Name = "CBPosicionFoco"
        '
        'LBLVueltasFoco
        '
        resources.ApplyResources(Me.LBLVueltasFoco, "LBLVueltasFoco")
        Me.LBLVueltasFoco.Name = "LBLVueltasFoco"
        '
        'HSBVueltasFoco
        '
        resources.ApplyResources(Me.HSBVueltasFoco, "HSBVueltasFoco")
        Me.HSBVueltasFoco.LargeChange = 1
        Me.HSBVueltasFoco.Maximum = 8
        Me.HSBVueltasFoco.Minimum = -8
        Me.HSBVueltasFoco.Name = "HSBVueltasFoco"
        Me.HSBVueltasFoco.Value = -1
        '
        'LBLVueltasEsfera
        '
        resources.ApplyResources(Me.LBLVueltasEsfera, "LBLVueltasEsfera")
        Me.LBLVueltasEsfera.Name = "LBLVueltasEsfera"
        '
        'HSBVueltasEsfera
        '
        resources.ApplyResources(Me.HSBVueltasEsfera, "HSBVueltasEsfera")
        Me.HSBVueltasEsfera.LargeChange = 1
        Me.HSBVueltasEsfera.Maximum = 8
        Me.HSBVueltasEsfera.Minimum = -8
        Me.HSBVueltasEsfera.Name = "HSBVueltasEsfera"
        Me.HSBVueltasEsfera.Value = 1
        '
        'LBLPorcentaje
        '
        resources.ApplyResources(Me.LBLPorcentaje, "LBLPorcentaje")
        Me.LBLPorcentaje.Name = "LBLPorcentaje"
        '
        'PVistaPreviaSecuencia
        '
        resources.ApplyResources(Me.PVistaPreviaSecuencia, "PVistaPreviaSecuencia")
        Me.PVistaPreviaSecuencia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PVistaPreviaSecuencia.Name = "PVistaPreviaSecuencia"
        '
        'CHKPrevisualizarEsfera
        '
        resources.ApplyResources(Me.CHKPrevisualizarEsfera, "CHKPrevisualizarEsfera")
        Me.CHKPrevisualizarEsfera.Name = "CHKPrevisualizarEsfera"
        Me.CHKPrevisualizarEsfera.UseVisualStyleBackColor = True
        '
        'FRMRiemann
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LBLPorcentaje)
        Me.Controls.Add(Me.GBSecuencia)
        Me.Controls.Add(Me.GBEsfera)
        Me.Controls.Add(Me.PBProgresoGeneral)
        Me.Controls.Add(Me.GBImagenes)
        Me.Controls.Add(Me.PFondoGeneral)
        Me.Controls.Add(Me.PVistaPreviaSecuencia)
        Me.Controls.Add(Me.CHKPrevisualizarEsfera)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMRiemann"
        Me.ShowInTaskbar = False
        Me.PFondoGeneral.ResumeLayout(False)
        Me.PFondoGeneral.PerformLayout()
        CType(Me.PBVisorCentral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVisorDerecha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVisorInferior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVisorIzquierda, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVisorSuperior, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBImagenes.ResumeLayout(False)
        Me.GBImagenes.PerformLayout()
        Me.GBEsfera.ResumeLayout(False)
        Me.GBEsfera.PerformLayout()
        Me.GBSecuencia.ResumeLayout(False)
        Me.GBSecuencia.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Temporizador As Timer
    Friend WithEvents PFondoGeneral As Panel
    Friend WithEvents CDColorExterior As ColorDialog
    Friend WithEvents SFDGuardar As SaveFileDialog
    Friend WithEvents CHKFondo As CheckBox
End Class
