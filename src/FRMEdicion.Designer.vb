Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMEdicion))
        Me.GBEdicionGeneral = New System.Windows.Forms.GroupBox()
        Me.LBLValorGamma = New System.Windows.Forms.Label()
        Me.LBLGamma = New System.Windows.Forms.Label()
        Me.HSBGamma = New System.Windows.Forms.HScrollBar()
        Me.BTNRehacer = New System.Windows.Forms.Button()
        Me.BTNDeshacer = New System.Windows.Forms.Button()
        Me.BTNCopiarLienzo = New System.Windows.Forms.Button()
        Me.BTNAlejarPunto = New System.Windows.Forms.Button()
        Me.BTNEncajarFractal = New System.Windows.Forms.Button()
        Me.TCEdicion = New System.Windows.Forms.TabControl()
        Me.TPPaletas = New System.Windows.Forms.TabPage()
        Me.CHKUltimaIteracionPaleta = New System.Windows.Forms.CheckBox()
        Me.BTNEditor = New System.Windows.Forms.Button()
        Me.CHKDibujarUltimaIteracionSobreTrampa = New System.Windows.Forms.CheckBox()
        Me.PColorUltimaIteracion = New System.Windows.Forms.Panel()
        Me.CHKColorearUltimaIteracion = New System.Windows.Forms.CheckBox()
        Me.CBTipoPaletaPrincipal = New System.Windows.Forms.ComboBox()
        Me.PBVistaPreviaPaleta = New System.Windows.Forms.PictureBox()
        Me.LBLValorDesplazamientoPaleta = New System.Windows.Forms.Label()
        Me.LBLValorNumeroDeColores = New System.Windows.Forms.Label()
        Me.LBLDesplazamientoPaleta = New System.Windows.Forms.Label()
        Me.LBLNumeroDeColores = New System.Windows.Forms.Label()
        Me.CHKVerPaletaActual = New System.Windows.Forms.CheckBox()
        Me.LBPaletas = New System.Windows.Forms.ListBox()
        Me.BTNAplicarPaleta = New System.Windows.Forms.Button()
        Me.PBordeVistaPreviaPaleta = New System.Windows.Forms.Panel()
        Me.PLineaPaletaPrincipal = New System.Windows.Forms.Panel()
        Me.LBLDibujarUltimaIteracionSobreTrampa = New System.Windows.Forms.Label()
        Me.LBLColorearUltimaIteracion = New System.Windows.Forms.Label()
        Me.TPColoracion = New System.Windows.Forms.TabPage()
        Me.LBLValorAlturaLuz = New System.Windows.Forms.Label()
        Me.LBLValorAnguloLuz = New System.Windows.Forms.Label()
        Me.PColorSombra = New System.Windows.Forms.Panel()
        Me.LBLAlturaLuz = New System.Windows.Forms.Label()
        Me.LBLAnguloLuz = New System.Windows.Forms.Label()
        Me.HSBAlturaLuz = New System.Windows.Forms.HScrollBar()
        Me.HSBAnguloLuz = New System.Windows.Forms.HScrollBar()
        Me.PBVistaPreviaColoracion = New System.Windows.Forms.PictureBox()
        Me.PBordeVistaPreviaColoracion = New System.Windows.Forms.Panel()
        Me.PPaletaColoracion = New System.Windows.Forms.Panel()
        Me.CHKColoracionJuliter = New System.Windows.Forms.CheckBox()
        Me.CHKSuavizadoColoracion = New System.Windows.Forms.CheckBox()
        Me.CHKIluminadoColoracion = New System.Windows.Forms.CheckBox()
        Me.BTNAplicarColoracion = New System.Windows.Forms.Button()
        Me.RBAngulo = New System.Windows.Forms.RadioButton()
        Me.RBEscape = New System.Windows.Forms.RadioButton()
        Me.CHKVerColoracionActual = New System.Windows.Forms.CheckBox()
        Me.RBDistancia = New System.Windows.Forms.RadioButton()
        Me.PControlesColoracionEscape = New System.Windows.Forms.Panel()
        Me.PInfoEscape = New System.Windows.Forms.Panel()
        Me.LBLValorEscapeRotacion = New System.Windows.Forms.Label()
        Me.LBLEscapeRotacion = New System.Windows.Forms.Label()
        Me.HSBEscapeRotacion = New System.Windows.Forms.HScrollBar()
        Me.RBSuperFormaEscape = New System.Windows.Forms.RadioButton()
        Me.RBFormaEscape = New System.Windows.Forms.RadioButton()
        Me.CBSuperFormasEscape = New System.Windows.Forms.ComboBox()
        Me.CBFormasEscape = New System.Windows.Forms.ComboBox()
        Me.PControlesColoracionDistancia = New System.Windows.Forms.Panel()
        Me.LBLValorDistanciaRotacion = New System.Windows.Forms.Label()
        Me.LBLValorDistanciaInicial = New System.Windows.Forms.Label()
        Me.BTNFormula = New System.Windows.Forms.Button()
        Me.CHKFormula = New System.Windows.Forms.CheckBox()
        Me.LBLDistanciaDesplazamientoDec = New System.Windows.Forms.Label()
        Me.LBLDistanciaRotacion = New System.Windows.Forms.Label()
        Me.HSBDistanciaRotacion = New System.Windows.Forms.HScrollBar()
        Me.LBLDistanciaInicial = New System.Windows.Forms.Label()
        Me.HSBDistanciaInicial = New System.Windows.Forms.HScrollBar()
        Me.LBLValorDesplazamientoColoracion = New System.Windows.Forms.Label()
        Me.LBLDesplazamientoColoracionDec = New System.Windows.Forms.Label()
        Me.LBFormulas = New System.Windows.Forms.ListBox()
        Me.LBFormas = New System.Windows.Forms.ListBox()
        Me.PControlesColoracionAngulo = New System.Windows.Forms.Panel()
        Me.CHKRetrato = New System.Windows.Forms.CheckBox()
        Me.PInfoColoracionAngulo = New System.Windows.Forms.Panel()
        Me.LBLValorDivisor = New System.Windows.Forms.Label()
        Me.LBLDivisor = New System.Windows.Forms.Label()
        Me.TPTrampa = New System.Windows.Forms.TabPage()
        Me.LBLValorDivisorTrampa = New System.Windows.Forms.Label()
        Me.LBLDivisorTrampa = New System.Windows.Forms.Label()
        Me.LBTrampas = New System.Windows.Forms.ListBox()
        Me.LBPatrones = New System.Windows.Forms.ListBox()
        Me.LBSuperFormulas = New System.Windows.Forms.ListBox()
        Me.RBSuperFormula = New System.Windows.Forms.RadioButton()
        Me.CHKSuavizadoTrampa = New System.Windows.Forms.CheckBox()
        Me.CHKSepararColores = New System.Windows.Forms.CheckBox()
        Me.LBLValorRotacionTrampa = New System.Windows.Forms.Label()
        Me.LBLValorDesplazamientoPaletaTrampa = New System.Windows.Forms.Label()
        Me.PBVistaPreviaTiraColor = New System.Windows.Forms.PictureBox()
        Me.LBLDesplazamientoTrampaDec = New System.Windows.Forms.Label()
        Me.CHKMultiple = New System.Windows.Forms.CheckBox()
        Me.LBLRotacionTrampa = New System.Windows.Forms.Label()
        Me.HSBRotacionTrampa = New System.Windows.Forms.HScrollBar()
        Me.CBTipoPaletaTrampa = New System.Windows.Forms.ComboBox()
        Me.RBPatron = New System.Windows.Forms.RadioButton()
        Me.RBSimple = New System.Windows.Forms.RadioButton()
        Me.RBNinguna = New System.Windows.Forms.RadioButton()
        Me.PInfoTrampaPatron = New System.Windows.Forms.Panel()
        Me.LBLValorOpacidadTrampa = New System.Windows.Forms.Label()
        Me.LBLOpacidadTrampa = New System.Windows.Forms.Label()
        Me.HSBOpacidadTrampa = New System.Windows.Forms.HScrollBar()
        Me.LBLValorDesplazamientoTrampa = New System.Windows.Forms.Label()
        Me.LBLPaletaTrampa = New System.Windows.Forms.Label()
        Me.CBPaletas = New System.Windows.Forms.ComboBox()
        Me.CHKActivarColorExterior = New System.Windows.Forms.CheckBox()
        Me.PColorExterior = New System.Windows.Forms.Panel()
        Me.LBLColorExterior = New System.Windows.Forms.Label()
        Me.LBLValorTamañoTrampa = New System.Windows.Forms.Label()
        Me.LBLTamañoTrampa = New System.Windows.Forms.Label()
        Me.HSBTamañoTrampa = New System.Windows.Forms.HScrollBar()
        Me.BTNAplicarTrampa = New System.Windows.Forms.Button()
        Me.CHKVerTrampaActual = New System.Windows.Forms.CheckBox()
        Me.LBLTamañoTrampaDec = New System.Windows.Forms.Label()
        Me.PLineaPaletaTrampa = New System.Windows.Forms.Panel()
        Me.PBVistaPreviaTrampa = New System.Windows.Forms.PictureBox()
        Me.PBordeVistaPreviaTrampa = New System.Windows.Forms.Panel()
        Me.BTNSuperFormula = New System.Windows.Forms.Button()
        Me.HSBDivisorTrampa = New System.Windows.Forms.HScrollBar()
        Me.TPRotacion = New System.Windows.Forms.TabPage()
        Me.PInfoRotacion = New System.Windows.Forms.Panel()
        Me.BTNRestablecerRotacion = New System.Windows.Forms.Button()
        Me.RBMandelbrot = New System.Windows.Forms.RadioButton()
        Me.PBVistaPreviaRotacion = New System.Windows.Forms.PictureBox()
        Me.CHKVerRotacionActual = New System.Windows.Forms.CheckBox()
        Me.RBMapa = New System.Windows.Forms.RadioButton()
        Me.RBEstrella = New System.Windows.Forms.RadioButton()
        Me.RBEje = New System.Windows.Forms.RadioButton()
        Me.BTNAplicarRotacion = New System.Windows.Forms.Button()
        Me.LBLRotacion = New System.Windows.Forms.Label()
        Me.LBLValorRotacion = New System.Windows.Forms.Label()
        Me.LBLRotacionDec = New System.Windows.Forms.Label()
        Me.PBordeVistaPreviaRotacion = New System.Windows.Forms.Panel()
        Me.TemporizadorBusqueda = New System.Windows.Forms.Timer(Me.components)
        Me.CDColorExterior = New System.Windows.Forms.ColorDialog()
        Me.TemporizadorTrampa = New System.Windows.Forms.Timer(Me.components)
        Me.GBDecimal = New System.Windows.Forms.GroupBox()
        Me.BTNResetearValores = New System.Windows.Forms.Button()
        Me.TBDecimal = New System.Windows.Forms.TrackBar()
        Me.LBLDecimal = New System.Windows.Forms.Label()
        Me.TemporizadorRotacion = New System.Windows.Forms.Timer(Me.components)
        Me.CHKDecimal = New System.Windows.Forms.CheckBox()
        Me.LBLControlDecimal = New System.Windows.Forms.Label()
        Me.TemporizadorColoracion = New System.Windows.Forms.Timer(Me.components)
        Me.TemporizadorMovimientoClick = New System.Windows.Forms.Timer(Me.components)
        Me.CDColorUltimaIteracion = New System.Windows.Forms.ColorDialog()
        Me.TemporizadorGamma = New System.Windows.Forms.Timer(Me.components)
        Me.CDColorSombra = New System.Windows.Forms.ColorDialog()
        Me.GBEdicionGeneral.SuspendLayout()
        Me.TCEdicion.SuspendLayout()
        Me.TPPaletas.SuspendLayout()
        CType(Me.PBVistaPreviaPaleta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TPColoracion.SuspendLayout()
        CType(Me.PBVistaPreviaColoracion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PControlesColoracionEscape.SuspendLayout()
        Me.PControlesColoracionDistancia.SuspendLayout()
        Me.PControlesColoracionAngulo.SuspendLayout()
        Me.TPTrampa.SuspendLayout()
        CType(Me.PBVistaPreviaTiraColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVistaPreviaTrampa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TPRotacion.SuspendLayout()
        CType(Me.PBVistaPreviaRotacion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBDecimal.SuspendLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBEdicionGeneral
        '
        Me.GBEdicionGeneral.Controls.Add(Me.LBLValorGamma)
        Me.GBEdicionGeneral.Controls.Add(Me.LBLGamma)
        Me.GBEdicionGeneral.Controls.Add(Me.HSBGamma)
        Me.GBEdicionGeneral.Controls.Add(Me.BTNRehacer)
        Me.GBEdicionGeneral.Controls.Add(Me.BTNDeshacer)
        Me.GBEdicionGeneral.Controls.Add(Me.BTNCopiarLienzo)
        Me.GBEdicionGeneral.Controls.Add(Me.BTNAlejarPunto)
        Me.GBEdicionGeneral.Controls.Add(Me.BTNEncajarFractal)
        resources.ApplyResources(Me.GBEdicionGeneral, "GBEdicionGeneral")
        Me.GBEdicionGeneral.Name = "GBEdicionGeneral"
        Me.GBEdicionGeneral.TabStop = False
        '
        'LBLValorGamma
        '
        resources.ApplyResources(Me.LBLValorGamma, "LBLValorGamma")
        Me.LBLValorGamma.Name = "LBLValorGamma"
        '
        'LBLGamma
        '
        resources.ApplyResources(Me.LBLGamma, "LBLGamma")
        Me.LBLGamma.Name = "LBLGamma"
        '
        'HSBGamma
        '
        resources.ApplyResources(Me.HSBGamma, "HSBGamma")
        Me.HSBGamma.Maximum = 1000
        Me.HSBGamma.Minimum = PosicionadorAlturaLuz
        Me.HSBGamma.Name = "HSBGamma"
        Me.HSBGamma.Value = 100
        '
        'BTNRehacer
        '
        resources.ApplyResources(Me.BTNRehacer, "BTNRehacer")
        Me.BTNRehacer.Name = "BTNRehacer"
        Me.BTNRehacer.UseVisualStyleBackColor = True
        '
        'BTNDeshacer
        '
        resources.ApplyResources(Me.BTNDeshacer, "BTNDeshacer")
        Me.BTNDeshacer.Name = "BTNDeshacer"
        Me.BTNDeshacer.UseVisualStyleBackColor = True
        '
        'BTNCopiarLienzo
        '
        resources.ApplyResources(Me.BTNCopiarLienzo, "BTNCopiarLienzo")
        Me.BTNCopiarLienzo.Name = "BTNCopiarLienzo"
        Me.BTNCopiarLienzo.UseVisualStyleBackColor = True
        '
        'BTNAlejarPunto
        '
        resources.ApplyResources(Me.BTNAlejarPunto, "BTNAlejarPunto")
        Me.BTNAlejarPunto.Name = "BTNAlejarPunto"
        Me.BTNAlejarPunto.UseVisualStyleBackColor = True
        '
        'BTNEncajarFractal
        '
        resources.ApplyResources(Me.BTNEncajarFractal, "BTNEncajarFractal")
        Me.BTNEncajarFractal.Name = "BTNEncajarFractal"
        Me.BTNEncajarFractal.UseVisualStyleBackColor = True
        '
        'TCEdicion
        '
        Me.TCEdicion.Controls.Add(Me.TPPaletas)
        Me.TCEdicion.Controls.Add(Me.TPColoracion)
        Me.TCEdicion.Controls.Add(Me.TPTrampa)
        Me.TCEdicion.Controls.Add(Me.TPRotacion)
        resources.ApplyResources(Me.TCEdicion, "TCEdicion")
        Me.TCEdicion.Name = "TCEdicion"
        Me.TCEdicion.SelectedIndex = 0
        '
        'TPPaletas
        '
        Me.TPPaletas.Controls.Add(Me.CHKUltimaIteracionPaleta)
        Me.TPPaletas.Controls.Add(Me.BTNEditor)
        Me.TPPaletas.Controls.Add(Me.CHKDibujarUltimaIteracionSobreTrampa)
        Me.TPPaletas.Controls.Add(Me.PColorUltimaIteracion)
        Me.TPPaletas.Controls.Add(Me.CHKColorearUltimaIteracion)
        Me.TPPaletas.Controls.Add(Me.CBTipoPaletaPrincipal)
        Me.TPPaletas.Controls.Add(Me.PBVistaPreviaPaleta)
        Me.TPPaletas.Controls.Add(Me.LBLValorDesplazamientoPaleta)
        Me.TPPaletas.Controls.Add(Me.LBLValorNumeroDeColores)
        Me.TPPaletas.Controls.Add(Me.LBLDesplazamientoPaleta)
        Me.TPPaletas.Controls.Add(Me.LBLNumeroDeColores)
        Me.TPPaletas.Controls.Add(Me.CHKVerPaletaActual)
        Me.TPPaletas.Controls.Add(Me.LBPaletas)
        Me.TPPaletas.Controls.Add(Me.BTNAplicarPaleta)
        Me.TPPaletas.Controls.Add(Me.PBordeVistaPreviaPaleta)
        Me.TPPaletas.Controls.Add(Me.PLineaPaletaPrincipal)
        Me.TPPaletas.Controls.Add(Me.LBLDibujarUltimaIteracionSobreTrampa)
        Me.TPPaletas.Controls.Add(Me.LBLColorearUltimaIteracion)
        resources.ApplyResources(Me.TPPaletas, "TPPaletas")
        Me.TPPaletas.Name = "TPPaletas"
        Me.TPPaletas.UseVisualStyleBackColor = True
        '
        'CHKUltimaIteracionPaleta
        '
        resources.ApplyResources(Me.CHKUltimaIteracionPaleta, "CHKUltimaIteracionPaleta")
        Me.CHKUltimaIteracionPaleta.BackColor = System.Drawing.SystemColors.Control
        Me.CHKUltimaIteracionPaleta.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.CHKUltimaIteracionPaleta.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.CHKUltimaIteracionPaleta.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.CHKUltimaIteracionPaleta.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.CHKUltimaIteracionPaleta.Name = "CHKUltimaIteracionPaleta"
        Me.CHKUltimaIteracionPaleta.UseVisualStyleBackColor = False
        '
        'BTNEditor
        '
        resources.ApplyResources(Me.BTNEditor, "BTNEditor")
        Me.BTNEditor.Name = "BTNEditor"
        Me.BTNEditor.UseVisualStyleBackColor = True
        '
        'CHKDibujarUltimaIteracionSobreTrampa
        '
        resources.ApplyResources(Me.CHKDibujarUltimaIteracionSobreTrampa, "CHKDibujarUltimaIteracionSobreTrampa")
        Me.CHKDibujarUltimaIteracionSobreTrampa.Name = "CHKDibujarUltimaIteracionSobreTrampa"
        Me.CHKDibujarUltimaIteracionSobreTrampa.UseVisualStyleBackColor = True
        '
        'PColorUltimaIteracion
        '
        Me.PColorUltimaIteracion.BackColor = System.Drawing.Color.Black
        Me.PColorUltimaIteracion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorUltimaIteracion.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColorUltimaIteracion, "PColorUltimaIteracion")
        Me.PColorUltimaIteracion.Name = "PColorUltimaIteracion"
        '
        'CHKColorearUltimaIteracion
        '
        resources.ApplyResources(Me.CHKColorearUltimaIteracion, "CHKColorearUltimaIteracion")
        Me.CHKColorearUltimaIteracion.Name = "CHKColorearUltimaIteracion"
        Me.CHKColorearUltimaIteracion.UseVisualStyleBackColor = True
        '
        'CBTipoPaletaPrincipal
        '
        Me.CBTipoPaletaPrincipal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoPaletaPrincipal.DropDownWidth = 71
        resources.ApplyResources(Me.CBTipoPaletaPrincipal, "CBTipoPaletaPrincipal")
        Me.CBTipoPaletaPrincipal.FormattingEnabled = True
        Me.CBTipoPaletaPrincipal.Items.AddRange(New Object() {resources.GetString("CBTipoPaletaPrincipal.Items"), resources.GetString("CBTipoPaletaPrincipal.Items1"), resources.GetString("CBTipoPaletaPrincipal.Items2")})
        Me.CBTipoPaletaPrincipal.Name = "CBTipoPaletaPrincipal"
        '
        'PBVistaPreviaPaleta
        '
        Me.PBVistaPreviaPaleta.BackColor = System.Drawing.Color.Black
        Me.PBVistaPreviaPaleta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBVistaPreviaPaleta, "PBVistaPreviaPaleta")
        Me.PBVistaPreviaPaleta.Name = "PBVistaPreviaPaleta"
        Me.PBVistaPreviaPaleta.TabStop = False
        '
        'LBLValorDesplazamientoPaleta
        '
        resources.ApplyResources(Me.LBLValorDesplazamientoPaleta, "LBLValorDesplazamientoPaleta")
        Me.LBLValorDesplazamientoPaleta.Name = "LBLValorDesplazamientoPaleta"
        '
        'LBLValorNumeroDeColores
        '
        resources.ApplyResources(Me.LBLValorNumeroDeColores, "LBLValorNumeroDeColores")
        Me.LBLValorNumeroDeColores.Name = "LBLValorNumeroDeColores"
        '
        'LBLDesplazamientoPaleta
        '
        resources.ApplyResources(Me.LBLDesplazamientoPaleta, "LBLDesplazamientoPaleta")
        Me.LBLDesplazamientoPaleta.Name = "LBLDesplazamientoPaleta"
        '
        'LBLNumeroDeColores
        '
        resources.ApplyResources(Me.LBLNumeroDeColores, "LBLNumeroDeColores")
        Me.LBLNumeroDeColores.Name = "LBLNumeroDeColores"
        '
        'CHKVerPaletaActual
        '
        resources.ApplyResources(Me.CHKVerPaletaActual, "CHKVerPaletaActual")
        Me.CHKVerPaletaActual.Checked = True
        Me.CHKVerPaletaActual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerPaletaActual.Name = "CHKVerPaletaActual"
        Me.CHKVerPaletaActual.UseVisualStyleBackColor = False
        '
        'LBPaletas
        '
        Me.LBPaletas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LBPaletas.FormattingEnabled = True
        resources.ApplyResources(Me.LBPaletas, "LBPaletas")
        Me.LBPaletas.Name = "LBPaletas"
        '
        'BTNAplicarPaleta
        '
        resources.ApplyResources(Me.BTNAplicarPaleta, "BTNAplicarPaleta")
        Me.BTNAplicarPaleta.Name = "BTNAplicarPaleta"
        Me.BTNAplicarPaleta.UseVisualStyleBackColor = True
        '
        'PBordeVistaPreviaPaleta
        '
        Me.PBordeVistaPreviaPaleta.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.PBordeVistaPreviaPaleta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBordeVistaPreviaPaleta, "PBordeVistaPreviaPaleta")
        Me.PBordeVistaPreviaPaleta.Name = "PBordeVistaPreviaPaleta"
        '
        'PLineaPaletaPrincipal
        '
        resources.ApplyResources(Me.PLineaPaletaPrincipal, "PLineaPaletaPrincipal")
        Me.PLineaPaletaPrincipal.Name = "PLineaPaletaPrincipal"
        '
        'LBLDibujarUltimaIteracionSobreTrampa
        '
        resources.ApplyResources(Me.LBLDibujarUltimaIteracionSobreTrampa, "LBLDibujarUltimaIteracionSobreTrampa")
        Me.LBLDibujarUltimaIteracionSobreTrampa.Name = "LBLDibujarUltimaIteracionSobreTrampa"
        '
        'LBLColorearUltimaIteracion
        '
        resources.ApplyResources(Me.LBLColorearUltimaIteracion, "LBLColorearUltimaIteracion")
        Me.LBLColorearUltimaIteracion.Name = "LBLColorearUltimaIteracion"
        '
        'TPColoracion
        '
        Me.TPColoracion.Controls.Add(Me.LBLValorAlturaLuz)
        Me.TPColoracion.Controls.Add(Me.LBLValorAnguloLuz)
        Me.TPColoracion.Controls.Add(Me.PColorSombra)
        Me.TPColoracion.Controls.Add(Me.LBLAlturaLuz)
        Me.TPColoracion.Controls.Add(Me.LBLAnguloLuz)
        Me.TPColoracion.Controls.Add(Me.HSBAlturaLuz)
        Me.TPColoracion.Controls.Add(Me.HSBAnguloLuz)
        Me.TPColoracion.Controls.Add(Me.PBVistaPreviaColoracion)
        Me.TPColoracion.Controls.Add(Me.PBordeVistaPreviaColoracion)
        Me.TPColoracion.Controls.Add(Me.PPaletaColoracion)
        Me.TPColoracion.Controls.Add(Me.CHKColoracionJuliter)
        Me.TPColoracion.Controls.Add(Me.CHKSuavizadoColoracion)
        Me.TPColoracion.Controls.Add(Me.CHKIluminadoColoracion)
        Me.TPColoracion.Controls.Add(Me.BTNAplicarColoracion)
        Me.TPColoracion.Controls.Add(Me.RBAngulo)
        Me.TPColoracion.Controls.Add(Me.RBEscape)
        Me.TPColoracion.Controls.Add(Me.CHKVerColoracionActual)
        Me.TPColoracion.Controls.Add(Me.RBDistancia)
        Me.TPColoracion.Controls.Add(Me.PControlesColoracionEscape)
        Me.TPColoracion.Controls.Add(Me.PControlesColoracionDistancia)
        Me.TPColoracion.Controls.Add(Me.PControlesColoracionAngulo)
        resources.ApplyResources(Me.TPColoracion, "TPColoracion")
        Me.TPColoracion.Name = "TPColoracion"
        Me.TPColoracion.UseVisualStyleBackColor = True
        '
        'LBLValorAlturaLuz
        '
        resources.ApplyResources(Me.LBLValorAlturaLuz, "LBLValorAlturaLuz")
        Me.LBLValorAlturaLuz.Name = "LBLValorAlturaLuz"
        '
        'LBLValorAnguloLuz
        '
        resources.ApplyResources(Me.LBLValorAnguloLuz, "LBLValorAnguloLuz")
        Me.LBLValorAnguloLuz.Name = "LBLValorAnguloLuz"
        '
        'PColorSombra
        '
        Me.PColorSombra.BackColor = System.Drawing.Color.Black
        Me.PColorSombra.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorSombra.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColorSombra, "PColorSombra")
        Me.PColorSombra.Name = "PColorSombra"
        '
        'LBLAlturaLuz
        '
        resources.ApplyResources(Me.LBLAlturaLuz, "LBLAlturaLuz")
        Me.LBLAlturaLuz.Name = "LBLAlturaLuz"
        '
        'LBLAnguloLuz
        '
        resources.ApplyResources(Me.LBLAnguloLuz, "LBLAnguloLuz")
        Me.LBLAnguloLuz.Name = "LBLAnguloLuz"
        '
        'HSBAlturaLuz
        '
        resources.ApplyResources(Me.HSBAlturaLuz, "HSBAlturaLuz")
        Me.HSBAlturaLuz.Maximum = 80
        Me.HSBAlturaLuz.Minimum = PosicionadorAlturaLuz
        Me.HSBAlturaLuz.Name = "HSBAlturaLuz"
        Me.HSBAlturaLuz.Value = PosicionadorAlturaLuz
        '
        'HSBAnguloLuz
        '
        resources.ApplyResources(Me.HSBAnguloLuz, "HSBAnguloLuz")
        Me.HSBAnguloLuz.Maximum = 36000
        Me.HSBAnguloLuz.Name = "HSBAnguloLuz"
        '
        'PBVistaPreviaColoracion
        '
        Me.PBVistaPreviaColoracion.BackColor = System.Drawing.Color.Black
        Me.PBVistaPreviaColoracion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBVistaPreviaColoracion.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PBVistaPreviaColoracion, "PBVistaPreviaColoracion")
        Me.PBVistaPreviaColoracion.Name = "PBVistaPreviaColoracion"
        Me.PBVistaPreviaColoracion.TabStop = False
        '
        'PBordeVistaPreviaColoracion
        '
        Me.PBordeVistaPreviaColoracion.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.PBordeVistaPreviaColoracion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBordeVistaPreviaColoracion, "PBordeVistaPreviaColoracion")
        Me.PBordeVistaPreviaColoracion.Name = "PBordeVistaPreviaColoracion"
        '
        'PPaletaColoracion
        '
        Me.PPaletaColoracion.BackColor = System.Drawing.Color.Black
        Me.PPaletaColoracion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PPaletaColoracion.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PPaletaColoracion, "PPaletaColoracion")
        Me.PPaletaColoracion.Name = "PPaletaColoracion"
        '
        'CHKColoracionJuliter
        '
        resources.ApplyResources(Me.CHKColoracionJuliter, "CHKColoracionJuliter")
        Me.CHKColoracionJuliter.Name = "CHKColoracionJuliter"
        Me.CHKColoracionJuliter.UseVisualStyleBackColor = True
        '
        'CHKSuavizadoColoracion
        '
        resources.ApplyResources(Me.CHKSuavizadoColoracion, "CHKSuavizadoColoracion")
        Me.CHKSuavizadoColoracion.Name = "CHKSuavizadoColoracion"
        Me.CHKSuavizadoColoracion.UseVisualStyleBackColor = True
        '
        'CHKIluminadoColoracion
        '
        resources.ApplyResources(Me.CHKIluminadoColoracion, "CHKIluminadoColoracion")
        Me.CHKIluminadoColoracion.Name = "CHKIluminadoColoracion"
        Me.CHKIluminadoColoracion.UseVisualStyleBackColor = True
        '
        'BTNAplicarColoracion
        '
        resources.ApplyResources(Me.BTNAplicarColoracion, "BTNAplicarColoracion")
        Me.BTNAplicarColoracion.Name = "BTNAplicarColoracion"
        Me.BTNAplicarColoracion.UseVisualStyleBackColor = True
        '
        'RBAngulo
        '
        resources.ApplyResources(Me.RBAngulo, "RBAngulo")
        Me.RBAngulo.Name = "RBAngulo"
        Me.RBAngulo.UseVisualStyleBackColor = True
        '
        'RBEscape
        '
        resources.ApplyResources(Me.RBEscape, "RBEscape")
        Me.RBEscape.Name = "RBEscape"
        Me.RBEscape.UseVisualStyleBackColor = True
        '
        'CHKVerColoracionActual
        '
        resources.ApplyResources(Me.CHKVerColoracionActual, "CHKVerColoracionActual")
        Me.CHKVerColoracionActual.Checked = True
        Me.CHKVerColoracionActual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerColoracionActual.Name = "CHKVerColoracionActual"
        Me.CHKVerColoracionActual.UseVisualStyleBackColor = True
        '
        'RBDistancia
        '
        resources.ApplyResources(Me.RBDistancia, "RBDistancia")
        Me.RBDistancia.Name = "RBDistancia"
        Me.RBDistancia.UseVisualStyleBackColor = True
        '
        'PControlesColoracionEscape
        '
        Me.PControlesColoracionEscape.Controls.Add(Me.PInfoEscape)
        Me.PControlesColoracionEscape.Controls.Add(Me.LBLValorEscapeRotacion)
        Me.PControlesColoracionEscape.Controls.Add(Me.LBLEscapeRotacion)
        Me.PControlesColoracionEscape.Controls.Add(Me.HSBEscapeRotacion)
        Me.PControlesColoracionEscape.Controls.Add(Me.RBSuperFormaEscape)
        Me.PControlesColoracionEscape.Controls.Add(Me.RBFormaEscape)
        Me.PControlesColoracionEscape.Controls.Add(Me.CBSuperFormasEscape)
        Me.PControlesColoracionEscape.Controls.Add(Me.CBFormasEscape)
        resources.ApplyResources(Me.PControlesColoracionEscape, "PControlesColoracionEscape")
        Me.PControlesColoracionEscape.Name = "PControlesColoracionEscape"
        '
        'PInfoEscape
        '
        resources.ApplyResources(Me.PInfoEscape, "PInfoEscape")
        Me.PInfoEscape.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoEscape.Name = "PInfoEscape"
        '
        'LBLValorEscapeRotacion
        '
        resources.ApplyResources(Me.LBLValorEscapeRotacion, "LBLValorEscapeRotacion")
        Me.LBLValorEscapeRotacion.Name = "LBLValorEscapeRotacion"
        '
        'LBLEscapeRotacion
        '
        resources.ApplyResources(Me.LBLEscapeRotacion, "LBLEscapeRotacion")
        Me.LBLEscapeRotacion.Name = "LBLEscapeRotacion"
        '
        'HSBEscapeRotacion
        '
        resources.ApplyResources(Me.HSBEscapeRotacion, "HSBEscapeRotacion")
        Me.HSBEscapeRotacion.Maximum = 36000
        Me.HSBEscapeRotacion.Minimum = -36000
        Me.HSBEscapeRotacion.Name = "HSBEscapeRotacion"
        '
        'RBSuperFormaEscape
        '
        resources.ApplyResources(Me.RBSuperFormaEscape, "RBSuperFormaEscape")
        Me.RBSuperFormaEscape.Name = "RBSuperFormaEscape"
        Me.RBSuperFormaEscape.TabStop = True
        Me.RBSuperFormaEscape.UseVisualStyleBackColor = True
        '
        'RBFormaEscape
        '
        resources.ApplyResources(Me.RBFormaEscape, "RBFormaEscape")
        Me.RBFormaEscape.Name = "RBFormaEscape"
        Me.RBFormaEscape.TabStop = True
        Me.RBFormaEscape.UseVisualStyleBackColor = True
        '
        'CBSuperFormasEscape
        '
        Me.CBSuperFormasEscape.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBSuperFormasEscape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CBSuperFormasEscape, "CBSuperFormasEscape")
        Me.CBSuperFormasEscape.FormattingEnabled = True
        Me.CBSuperFormasEscape.Items.AddRange(New Object() {resources.GetString("CBSuperFormasEscape.Items"), resources.GetString("CBSuperFormasEscape.Items1"), resources.GetString("CBSuperFormasEscape.Items2"), resources.GetString("CBSuperFormasEscape.Items3"), resources.GetString("CBSuperFormasEscape.Items4"), resources.GetString("CBSuperFormasEscape.Items5"), resources.GetString("CBSuperFormasEscape.Items6"), resources.GetString("CBSuperFormasEscape.Items7"), resources.GetString("CBSuperFormasEscape.Items8"), resources.GetString("CBSuperFormasEscape.Items9"), resources.GetString("CBSuperFormasEscape.Items10"), resources.GetString("CBSuperFormasEscape.Items11"), resources.GetString("CBSuperFormasEscape.Items12"), resources.GetString("CBSuperFormasEscape.Items13"), resources.GetString("CBSuperFormasEscape.Items14"), resources.GetString("CBSuperFormasEscape.Items15"), resources.GetString("CBSuperFormasEscape.Items16"), resources.GetString("CBSuperFormasEscape.Items17"), resources.GetString("CBSuperFormasEscape.Items18"), resources.GetString("CBSuperFormasEscape.Items19"), resources.GetString("CBSuperFormasEscape.Items20"), resources.GetString("CBSuperFormasEscape.Items21"), resources.GetString("CBSuperFormasEscape.Items22"), resources.GetString("CBSuperFormasEscape.Items23"), resources.GetString("CBSuperFormasEscape.Items24"), resources.GetString("CBSuperFormasEscape.Items25"), resources.GetString("CBSuperFormasEscape.Items26"), resources.GetString("CBSuperFormasEscape.Items27"), resources.GetString("CBSuperFormasEscape.Items28"), resources.GetString("CBSuperFormasEscape.Items29"), resources.GetString("CBSuperFormasEscape.Items30"), resources.GetString("CBSuperFormasEscape.Items31"), resources.GetString("CBSuperFormasEscape.Items32"), resources.GetString("CBSuperFormasEscape.Items33"), resources.GetString("CBSuperFormasEscape.Items34"), resources.GetString("CBSuperFormasEscape.Items35"), resources.GetString("CBSuperFormasEscape.Items36"), resources.GetString("CBSuperFormasEscape.Items37"), resources.GetString("CBSuperFormasEscape.Items38")})
        Me.CBSuperFormasEscape.Name = "CBSuperFormasEscape"
        '
        'CBFormasEscape
        '
        Me.CBFormasEscape.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBFormasEscape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CBFormasEscape, "CBFormasEscape")
        Me.CBFormasEscape.FormattingEnabled = True
        Me.CBFormasEscape.Items.AddRange(New Object() {resources.GetString("CBFormasEscape.Items"), resources.GetString("CBFormasEscape.Items1"), resources.GetString("CBFormasEscape.Items2"), resources.GetString("CBFormasEscape.Items3"), resources.GetString("CBFormasEscape.Items4"), resources.GetString("CBFormasEscape.Items5"), resources.GetString("CBFormasEscape.Items6"), resources.GetString("CBFormasEscape.Items7"), resources.GetString("CBFormasEscape.Items8"), resources.GetString("CBFormasEscape.Items9"), resources.GetString("CBFormasEscape.Items10"), resources.GetString("CBFormasEscape.Items11"), resources.GetString("CBFormasEscape.Items12"), resources.GetString("CBFormasEscape.Items13"), resources.GetString("CBFormasEscape.Items14"), resources.GetString("CBFormasEscape.Items15"), resources.GetString("CBFormasEscape.Items16"), resources.GetString("CBFormasEscape.Items17"), resources.GetString("CBFormasEscape.Items18"), resources.GetString("CBFormasEscape.Items19"), resources.GetString("CBFormasEscape.Items20"), resources.GetString("CBFormasEscape.Items21"), resources.GetString("CBFormasEscape.Items22"), resources.GetString("CBFormasEscape.Items23"), resources.GetString("CBFormasEscape.Items24"), resources.GetString("CBFormasEscape.Items25"), resources.GetString("CBFormasEscape.Items26"), resources.GetString("CBFormasEscape.Items27"), resources.GetString("CBFormasEscape.Items28"), resources.GetString("CBFormasEscape.Items29"), resources.GetString("CBFormasEscape.Items30"), resources.GetString("CBFormasEscape.Items31"), resources.GetString("CBFormasEscape.Items32"), resources.GetString("CBFormasEscape.Items33"), resources.GetString("CBFormasEscape.Items34"), resources.GetString("CBFormasEscape.Items35"), resources.GetString("CBFormasEscape.Items36"), resources.GetString("CBFormasEscape.Items37"), resources.GetString("CBFormasEscape.Items38"), resources.GetString("CBFormasEscape.Items39"), resources.GetString("CBFormasEscape.Items40"), resources.GetString("CBFormasEscape.Items41")})
        Me.CBFormasEscape.Name = "CBFormasEscape"
        '
        'PControlesColoracionDistancia
        '
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBLValorDistanciaRotacion)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBLValorDistanciaInicial)
        Me.PControlesColoracionDistancia.Controls.Add(Me.BTNFormula)
        Me.PControlesColoracionDistancia.Controls.Add(Me.CHKFormula)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBLDistanciaDesplazamientoDec)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBLDistanciaRotacion)
        Me.PControlesColoracionDistancia.Controls.Add(Me.HSBDistanciaRotacion)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBLDistanciaInicial)
        Me.PControlesColoracionDistancia.Controls.Add(Me.HSBDistanciaInicial)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBLValorDesplazamientoColoracion)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBLDesplazamientoColoracionDec)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBFormulas)
        Me.PControlesColoracionDistancia.Controls.Add(Me.LBFormas)
        resources.ApplyResources(Me.PControlesColoracionDistancia, "PControlesColoracionDistancia")
        Me.PControlesColoracionDistancia.Name = "PControlesColoracionDistancia"
        '
        'LBLValorDistanciaRotacion
        '
        resources.ApplyResources(Me.LBLValorDistanciaRotacion, "LBLValorDistanciaRotacion")
        Me.LBLValorDistanciaRotacion.Name = "LBLValorDistanciaRotacion"
        '
        'LBLValorDistanciaInicial
        '
        resources.ApplyResources(Me.LBLValorDistanciaInicial, "LBLValorDistanciaInicial")
        Me.LBLValorDistanciaInicial.Name = "LBLValorDistanciaInicial"
        '
        'BTNFormula
        '
        resources.ApplyResources(Me.BTNFormula, "BTNFormula")
        Me.BTNFormula.Name = "BTNFormula"
        Me.BTNFormula.UseVisualStyleBackColor = True
        '
        'CHKFormula
        '
        resources.ApplyResources(Me.CHKFormula, "CHKFormula")
        Me.CHKFormula.Name = "CHKFormula"
        Me.CHKFormula.UseVisualStyleBackColor = True
        '
        'LBLDistanciaDesplazamientoDec
        '
        resources.ApplyResources(Me.LBLDistanciaDesplazamientoDec, "LBLDistanciaDesplazamientoDec")
        Me.LBLDistanciaDesplazamientoDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLDistanciaDesplazamientoDec.Name = "LBLDistanciaDesplazamientoDec"
        '
        'LBLDistanciaRotacion
        '
        resources.ApplyResources(Me.LBLDistanciaRotacion, "LBLDistanciaRotacion")
        Me.LBLDistanciaRotacion.Name = "LBLDistanciaRotacion"
        '
        'HSBDistanciaRotacion
        '
        resources.ApplyResources(Me.HSBDistanciaRotacion, "HSBDistanciaRotacion")
        Me.HSBDistanciaRotacion.Maximum = 36000
        Me.HSBDistanciaRotacion.Minimum = -36000
        Me.HSBDistanciaRotacion.Name = "HSBDistanciaRotacion"
        '
        'LBLDistanciaInicial
        '
        resources.ApplyResources(Me.LBLDistanciaInicial, "LBLDistanciaInicial")
        Me.LBLDistanciaInicial.Name = "LBLDistanciaInicial"
        '
        'HSBDistanciaInicial
        '
        resources.ApplyResources(Me.HSBDistanciaInicial, "HSBDistanciaInicial")
        Me.HSBDistanciaInicial.Maximum = 2000000
        Me.HSBDistanciaInicial.Minimum = 1
        Me.HSBDistanciaInicial.Name = "HSBDistanciaInicial"
        Me.HSBDistanciaInicial.SmallChange = 6
        Me.HSBDistanciaInicial.Value = 1000000
        '
        'LBLValorDesplazamientoColoracion
        '
        resources.ApplyResources(Me.LBLValorDesplazamientoColoracion, "LBLValorDesplazamientoColoracion")
        Me.LBLValorDesplazamientoColoracion.Name = "LBLValorDesplazamientoColoracion"
        '
        'LBLDesplazamientoColoracionDec
        '
        resources.ApplyResources(Me.LBLDesplazamientoColoracionDec, "LBLDesplazamientoColoracionDec")
        Me.LBLDesplazamientoColoracionDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLDesplazamientoColoracionDec.Name = "LBLDesplazamientoColoracionDec"
        '
        'LBFormulas
        '
        Me.LBFormulas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LBFormulas.FormattingEnabled = True
        resources.ApplyResources(Me.LBFormulas, "LBFormulas")
        Me.LBFormulas.Name = "LBFormulas"
        '
        'LBFormas
        '
        Me.LBFormas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LBFormas.FormattingEnabled = True
        resources.ApplyResources(Me.LBFormas, "LBFormas")
        Me.LBFormas.Items.AddRange(New Object() {resources.GetString("LBFormas.Items"), resources.GetString("LBFormas.Items1"), resources.GetString("LBFormas.Items2"), resources.GetString("LBFormas.Items3"), resources.GetString("LBFormas.Items4"), resources.GetString("LBFormas.Items5"), resources.GetString("LBFormas.Items6"), resources.GetString("LBFormas.Items7"), resources.GetString("LBFormas.Items8"), resources.GetString("LBFormas.Items9"), resources.GetString("LBFormas.Items10"), resources.GetString("LBFormas.Items11"), resources.GetString("LBFormas.Items12"), resources.GetString("LBFormas.Items13"), resources.GetString("LBFormas.Items14"), resources.GetString("LBFormas.Items15"), resources.GetString("LBFormas.Items16"), resources.GetString("LBFormas.Items17"), resources.GetString("LBFormas.Items18"), resources.GetString("LBFormas.Items19"), resources.GetString("LBFormas.Items20"), resources.GetString("LBFormas.Items21"), resources.GetString("LBFormas.Items22"), resources.GetString("LBFormas.Items23"), resources.GetString("LBFormas.Items24"), resources.GetString("LBFormas.Items25"), resources.GetString("LBFormas.Items26"), resources.GetString("LBFormas.Items27"), resources.GetString("LBFormas.Items28"), resources.GetString("LBFormas.Items29"), resources.GetString("LBFormas.Items30"), resources.GetString("LBFormas.Items31"), resources.GetString("LBFormas.Items32"), resources.GetString("LBFormas.Items33"), resources.GetString("LBFormas.Items34"), resources.GetString("LBFormas.Items35"), resources.GetString("LBFormas.Items36"), resources.GetString("LBFormas.Items37"), resources.GetString("LBFormas.Items38"), resources.GetString("LBFormas.Items39"), resources.GetString("LBFormas.Items40"), resources.GetString("LBFormas.Items41"), resources.GetString("LBFormas.Items42"), resources.GetString("LBFormas.Items43"), resources.GetString("LBFormas.Items44"), resources.GetString("LBFormas.Items45"), resources.GetString("LBFormas.Items46"), resources.GetString("LBFormas.Items47"), resources.GetString("LBFormas.Items48"), resources.GetString("LBFormas.Items49"), resources.GetString("LBFormas.Items50"), resources.GetString("LBFormas.Items51"), resources.GetString("LBFormas.Items52"), resources.GetString("LBFormas.Items53"), resources.GetString("LBFormas.Items54"), resources.GetString("LBFormas.Items55"), resources.GetString("LBFormas.Items56"), resources.GetString("LBFormas.Items57"), resources.GetString("LBFormas.Items58"), resources.GetString("LBFormas.Items59"), resources.GetString("LBFormas.Items60"), resources.GetString("LBFormas.Items61"), resources.GetString("LBFormas.Items62"), resources.GetString("LBFormas.Items63"), resources.GetString("LBFormas.Items64"), resources.GetString("LBFormas.Items65"), resources.GetString("LBFormas.Items66"), resources.GetString("LBFormas.Items67"), resources.GetString("LBFormas.Items68"), resources.GetString("LBFormas.Items69"), resources.GetString("LBFormas.Items70"), resources.GetString("LBFormas.Items71"), resources.GetString("LBFormas.Items72"), resources.GetString("LBFormas.Items73"), resources.GetString("LBFormas.Items74"), resources.GetString("LBFormas.Items75"), resources.GetString("LBFormas.Items76"), resources.GetString("LBFormas.Items77")})
        Me.LBFormas.Name = "LBFormas"
        '
        'PControlesColoracionAngulo
        '
        Me.PControlesColoracionAngulo.Controls.Add(Me.CHKRetrato)
        Me.PControlesColoracionAngulo.Controls.Add(Me.PInfoColoracionAngulo)
        Me.PControlesColoracionAngulo.Controls.Add(Me.LBLValorDivisor)
        Me.PControlesColoracionAngulo.Controls.Add(Me.LBLDivisor)
        resources.ApplyResources(Me.PControlesColoracionAngulo, "PControlesColoracionAngulo")
        Me.PControlesColoracionAngulo.Name = "PControlesColoracionAngulo"
        '
        'CHKRetrato
        '
        resources.ApplyResources(Me.CHKRetrato, "CHKRetrato")
        Me.CHKRetrato.Name = "CHKRetrato"
        Me.CHKRetrato.UseVisualStyleBackColor = True
        '
        'PInfoColoracionAngulo
        '
        resources.ApplyResources(Me.PInfoColoracionAngulo, "PInfoColoracionAngulo")
        Me.PInfoColoracionAngulo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoColoracionAngulo.Name = "PInfoColoracionAngulo"
        '
        'LBLValorDivisor
        '
        resources.ApplyResources(Me.LBLValorDivisor, "LBLValorDivisor")
        Me.LBLValorDivisor.Name = "LBLValorDivisor"
        '
        'LBLDivisor
        '
        resources.ApplyResources(Me.LBLDivisor, "LBLDivisor")
        Me.LBLDivisor.Name = "LBLDivisor"
        '
        'TPTrampa
        '
        Me.TPTrampa.Controls.Add(Me.LBLValorDivisorTrampa)
        Me.TPTrampa.Controls.Add(Me.LBLDivisorTrampa)
        Me.TPTrampa.Controls.Add(Me.LBTrampas)
        Me.TPTrampa.Controls.Add(Me.LBPatrones)
        Me.TPTrampa.Controls.Add(Me.LBSuperFormulas)
        Me.TPTrampa.Controls.Add(Me.RBSuperFormula)
        Me.TPTrampa.Controls.Add(Me.CHKSuavizadoTrampa)
        Me.TPTrampa.Controls.Add(Me.CHKSepararColores)
        Me.TPTrampa.Controls.Add(Me.LBLValorRotacionTrampa)
        Me.TPTrampa.Controls.Add(Me.LBLValorDesplazamientoPaletaTrampa)
        Me.TPTrampa.Controls.Add(Me.PBVistaPreviaTiraColor)
        Me.TPTrampa.Controls.Add(Me.LBLDesplazamientoTrampaDec)
        Me.TPTrampa.Controls.Add(Me.CHKMultiple)
        Me.TPTrampa.Controls.Add(Me.LBLRotacionTrampa)
        Me.TPTrampa.Controls.Add(Me.HSBRotacionTrampa)
        Me.TPTrampa.Controls.Add(Me.CBTipoPaletaTrampa)
        Me.TPTrampa.Controls.Add(Me.RBPatron)
        Me.TPTrampa.Controls.Add(Me.RBSimple)
        Me.TPTrampa.Controls.Add(Me.RBNinguna)
        Me.TPTrampa.Controls.Add(Me.PInfoTrampaPatron)
        Me.TPTrampa.Controls.Add(Me.LBLValorOpacidadTrampa)
        Me.TPTrampa.Controls.Add(Me.LBLOpacidadTrampa)
        Me.TPTrampa.Controls.Add(Me.HSBOpacidadTrampa)
        Me.TPTrampa.Controls.Add(Me.LBLValorDesplazamientoTrampa)
        Me.TPTrampa.Controls.Add(Me.LBLPaletaTrampa)
        Me.TPTrampa.Controls.Add(Me.CBPaletas)
        Me.TPTrampa.Controls.Add(Me.CHKActivarColorExterior)
        Me.TPTrampa.Controls.Add(Me.PColorExterior)
        Me.TPTrampa.Controls.Add(Me.LBLColorExterior)
        Me.TPTrampa.Controls.Add(Me.LBLValorTamañoTrampa)
        Me.TPTrampa.Controls.Add(Me.LBLTamañoTrampa)
        Me.TPTrampa.Controls.Add(Me.HSBTamañoTrampa)
        Me.TPTrampa.Controls.Add(Me.BTNAplicarTrampa)
        Me.TPTrampa.Controls.Add(Me.CHKVerTrampaActual)
        Me.TPTrampa.Controls.Add(Me.LBLTamañoTrampaDec)
        Me.TPTrampa.Controls.Add(Me.PLineaPaletaTrampa)
        Me.TPTrampa.Controls.Add(Me.PBVistaPreviaTrampa)
        Me.TPTrampa.Controls.Add(Me.PBordeVistaPreviaTrampa)
        Me.TPTrampa.Controls.Add(Me.BTNSuperFormula)
        Me.TPTrampa.Controls.Add(Me.HSBDivisorTrampa)
        resources.ApplyResources(Me.TPTrampa, "TPTrampa")
        Me.TPTrampa.Name = "TPTrampa"
        Me.TPTrampa.UseVisualStyleBackColor = True
        '
        'LBLValorDivisorTrampa
        '
        resources.ApplyResources(Me.LBLValorDivisorTrampa, "LBLValorDivisorTrampa")
        Me.LBLValorDivisorTrampa.Name = "LBLValorDivisorTrampa"
        '
        'LBLDivisorTrampa
        '
        resources.ApplyResources(Me.LBLDivisorTrampa, "LBLDivisorTrampa")
        Me.LBLDivisorTrampa.Name = "LBLDivisorTrampa"
        '
        'LBTrampas
        '
        Me.LBTrampas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LBTrampas.FormattingEnabled = True
        resources.ApplyResources(Me.LBTrampas, "LBTrampas")
        Me.LBTrampas.Items.AddRange(New Object() {resources.GetString("LBTrampas.Items"), resources.GetString("LBTrampas.Items1"), resources.GetString("LBTrampas.Items2"), resources.GetString("LBTrampas.Items3"), resources.GetString("LBTrampas.Items4"), resources.GetString("LBTrampas.Items5"), resources.GetString("LBTrampas.Items6"), resources.GetString("LBTrampas.Items7"), resources.GetString("LBTrampas.Items8"), resources.GetString("LBTrampas.Items9"), resources.GetString("LBTrampas.Items10"), resources.GetString("LBTrampas.Items11"), resources.GetString("LBTrampas.Items12"), resources.GetString("LBTrampas.Items13"), resources.GetString("LBTrampas.Items14"), resources.GetString("LBTrampas.Items15"), resources.GetString("LBTrampas.Items16"), resources.GetString("LBTrampas.Items17"), resources.GetString("LBTrampas.Items18"), resources.GetString("LBTrampas.Items19"), resources.GetString("LBTrampas.Items20"), resources.GetString("LBTrampas.Items21"), resources.GetString("LBTrampas.Items22"), resources.GetString("LBTrampas.Items23"), resources.GetString("LBTrampas.Items24"), resources.GetString("LBTrampas.Items25"), resources.GetString("LBTrampas.Items26"), resources.GetString("LBTrampas.Items27"), resources.GetString("LBTrampas.Items28"), resources.GetString("LBTrampas.Items29"), resources.GetString("LBTrampas.Items30"), resources.GetString("LBTrampas.Items31"), resources.GetString("LBTrampas.Items32"), resources.GetString("LBTrampas.Items33"), resources.GetString("LBTrampas.Items34"), resources.GetString("LBTrampas.Items35"), resources.GetString("LBTrampas.Items36"), resources.GetString("LBTrampas.Items37"), resources.GetString("LBTrampas.Items38"), resources.GetString("LBTrampas.Items39"), resources.GetString("LBTrampas.Items40"), resources.GetString("LBTrampas.Items41"), resources.GetString("LBTrampas.Items42"), resources.GetString("LBTrampas.Items43"), resources.GetString("LBTrampas.Items44"), resources.GetString("LBTrampas.Items45"), resources.GetString("LBTrampas.Items46"), resources.GetString("LBTrampas.Items47"), resources.GetString("LBTrampas.Items48"), resources.GetString("LBTrampas.Items49"), resources.GetString("LBTrampas.Items50"), resources.GetString("LBTrampas.Items51"), resources.GetString("LBTrampas.Items52"), resources.GetString("LBTrampas.Items53"), resources.GetString("LBTrampas.Items54"), resources.GetString("LBTrampas.Items55"), resources.GetString("LBTrampas.Items56"), resources.GetString("LBTrampas.Items57"), resources.GetString("LBTrampas.Items58"), resources.GetString("LBTrampas.Items59"), resources.GetString("LBTrampas.Items60"), resources.GetString("LBTrampas.Items61"), resources.GetString("LBTrampas.Items62"), resources.GetString("LBTrampas.Items63"), resources.GetString("LBTrampas.Items64"), resources.GetString("LBTrampas.Items65"), resources.GetString("LBTrampas.Items66"), resources.GetString("LBTrampas.Items67"), resources.GetString("LBTrampas.Items68"), resources.GetString("LBTrampas.Items69"), resources.GetString("LBTrampas.Items70"), resources.GetString("LBTrampas.Items71"), resources.GetString("LBTrampas.Items72"), resources.GetString("LBTrampas.Items73"), resources.GetString("LBTrampas.Items74"), resources.GetString("LBTrampas.Items75"), resources.GetString("LBTrampas.Items76"), resources.GetString("LBTrampas.Items77")})
        Me.LBTrampas.Name = "LBTrampas"
        '
        'LBPatrones
        '
        Me.LBPatrones.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LBPatrones.FormattingEnabled = True
        resources.ApplyResources(Me.LBPatrones, "LBPatrones")
        Me.LBPatrones.Name = "LBPatrones"
        '
        'LBSuperFormulas
        '
        Me.LBSuperFormulas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LBSuperFormulas.FormattingEnabled = True
        resources.ApplyResources(Me.LBSuperFormulas, "LBSuperFormulas")
        Me.LBSuperFormulas.Name = "LBSuperFormulas"
        '
        'RBSuperFormula
        '
        resources.ApplyResources(Me.RBSuperFormula, "RBSuperFormula")
        Me.RBSuperFormula.Name = "RBSuperFormula"
        Me.RBSuperFormula.UseVisualStyleBackColor = True
        '
        'CHKSuavizadoTrampa
        '
        resources.ApplyResources(Me.CHKSuavizadoTrampa, "CHKSuavizadoTrampa")
        Me.CHKSuavizadoTrampa.Name = "CHKSuavizadoTrampa"
        Me.CHKSuavizadoTrampa.UseVisualStyleBackColor = True
        '
        'CHKSepararColores
        '
        resources.ApplyResources(Me.CHKSepararColores, "CHKSepararColores")
        Me.CHKSepararColores.BackColor = System.Drawing.SystemColors.Control
        Me.CHKSepararColores.FlatAppearance.BorderColor = System.Drawing.SystemColors.WindowFrame
        Me.CHKSepararColores.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.CHKSepararColores.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.CHKSepararColores.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.CHKSepararColores.Name = "CHKSepararColores"
        Me.CHKSepararColores.UseVisualStyleBackColor = False
        '
        'LBLValorRotacionTrampa
        '
        resources.ApplyResources(Me.LBLValorRotacionTrampa, "LBLValorRotacionTrampa")
        Me.LBLValorRotacionTrampa.Name = "LBLValorRotacionTrampa"
        '
        'LBLValorDesplazamientoPaletaTrampa
        '
        resources.ApplyResources(Me.LBLValorDesplazamientoPaletaTrampa, "LBLValorDesplazamientoPaletaTrampa")
        Me.LBLValorDesplazamientoPaletaTrampa.Name = "LBLValorDesplazamientoPaletaTrampa"
        '
        'PBVistaPreviaTiraColor
        '
        Me.PBVistaPreviaTiraColor.BackColor = System.Drawing.SystemColors.Control
        Me.PBVistaPreviaTiraColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBVistaPreviaTiraColor, "PBVistaPreviaTiraColor")
        Me.PBVistaPreviaTiraColor.Name = "PBVistaPreviaTiraColor"
        Me.PBVistaPreviaTiraColor.TabStop = False
        '
        'LBLDesplazamientoTrampaDec
        '
        resources.ApplyResources(Me.LBLDesplazamientoTrampaDec, "LBLDesplazamientoTrampaDec")
        Me.LBLDesplazamientoTrampaDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLDesplazamientoTrampaDec.Name = "LBLDesplazamientoTrampaDec"
        '
        'CHKMultiple
        '
        resources.ApplyResources(Me.CHKMultiple, "CHKMultiple")
        Me.CHKMultiple.Name = "CHKMultiple"
        Me.CHKMultiple.UseVisualStyleBackColor = True
        '
        'LBLRotacionTrampa
        '
        resources.ApplyResources(Me.LBLRotacionTrampa, "LBLRotacionTrampa")
        Me.LBLRotacionTrampa.Name = "LBLRotacionTrampa"
        '
        'HSBRotacionTrampa
        '
        resources.ApplyResources(Me.HSBRotacionTrampa, "HSBRotacionTrampa")
        Me.HSBRotacionTrampa.Maximum = 36000
        Me.HSBRotacionTrampa.Minimum = -36000
        Me.HSBRotacionTrampa.Name = "HSBRotacionTrampa"
        '
        'CBTipoPaletaTrampa
        '
        Me.CBTipoPaletaTrampa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoPaletaTrampa.DropDownWidth = 71
        resources.ApplyResources(Me.CBTipoPaletaTrampa, "CBTipoPaletaTrampa")
        Me.CBTipoPaletaTrampa.FormattingEnabled = True
        Me.CBTipoPaletaTrampa.Items.AddRange(New Object() {resources.GetString("CBTipoPaletaTrampa.Items"), resources.GetString("CBTipoPaletaTrampa.Items1"), resources.GetString("CBTipoPaletaTrampa.Items2")})
        Me.CBTipoPaletaTrampa.Name = "CBTipoPaletaTrampa"
        '
        'RBPatron
        '
        resources.ApplyResources(Me.RBPatron, "RBPatron")
        Me.RBPatron.Name = "RBPatron"
        Me.RBPatron.UseVisualStyleBackColor = True
        '
        'RBSimple
        '
        resources.ApplyResources(Me.RBSimple, "RBSimple")
        Me.RBSimple.Name = "RBSimple"
        Me.RBSimple.UseVisualStyleBackColor = True
        '
        'RBNinguna
        '
        resources.ApplyResources(Me.RBNinguna, "RBNinguna")
        Me.RBNinguna.Checked = True
        Me.RBNinguna.Name = "RBNinguna"
        Me.RBNinguna.TabStop = True
        Me.RBNinguna.UseVisualStyleBackColor = True
        '
        'PInfoTrampaPatron
        '
        resources.ApplyResources(Me.PInfoTrampaPatron, "PInfoTrampaPatron")
        Me.PInfoTrampaPatron.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoTrampaPatron.Name = "PInfoTrampaPatron"
        '
        'LBLValorOpacidadTrampa
        '
        resources.ApplyResources(Me.LBLValorOpacidadTrampa, "LBLValorOpacidadTrampa")
        Me.LBLValorOpacidadTrampa.Name = "LBLValorOpacidadTrampa"
        '
        'LBLOpacidadTrampa
        '
        resources.ApplyResources(Me.LBLOpacidadTrampa, "LBLOpacidadTrampa")
        Me.LBLOpacidadTrampa.Name = "LBLOpacidadTrampa"
        '
        'HSBOpacidadTrampa
        '
        resources.ApplyResources(Me.HSBOpacidadTrampa, "HSBOpacidadTrampa")
        Me.HSBOpacidadTrampa.LargeChange = 8
        Me.HSBOpacidadTrampa.Maximum = 255
        Me.HSBOpacidadTrampa.Name = "HSBOpacidadTrampa"
        Me.HSBOpacidadTrampa.Value = 204
        '
        'LBLValorDesplazamientoTrampa
        '
        resources.ApplyResources(Me.LBLValorDesplazamientoTrampa, "LBLValorDesplazamientoTrampa")
        Me.LBLValorDesplazamientoTrampa.Name = "LBLValorDesplazamientoTrampa"
        '
        'LBLPaletaTrampa
        '
        resources.ApplyResources(Me.LBLPaletaTrampa, "LBLPaletaTrampa")
        Me.LBLPaletaTrampa.Name = "LBLPaletaTrampa"
        '
        'CBPaletas
        '
        Me.CBPaletas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBPaletas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPaletas.DropDownWidth = 85
        Me.CBPaletas.FormattingEnabled = True
        resources.ApplyResources(Me.CBPaletas, "CBPaletas")
        Me.CBPaletas.Name = "CBPaletas"
        '
        'CHKActivarColorExterior
        '
        resources.ApplyResources(Me.CHKActivarColorExterior, "CHKActivarColorExterior")
        Me.CHKActivarColorExterior.Name = "CHKActivarColorExterior"
        Me.CHKActivarColorExterior.UseVisualStyleBackColor = True
        '
        'PColorExterior
        '
        Me.PColorExterior.BackColor = System.Drawing.Color.Black
        Me.PColorExterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorExterior.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColorExterior, "PColorExterior")
        Me.PColorExterior.Name = "PColorExterior"
        '
        'LBLColorExterior
        '
        resources.ApplyResources(Me.LBLColorExterior, "LBLColorExterior")
        Me.LBLColorExterior.Name = "LBLColorExterior"
        '
        'LBLValorTamañoTrampa
        '
        resources.ApplyResources(Me.LBLValorTamañoTrampa, "LBLValorTamañoTrampa")
        Me.LBLValorTamañoTrampa.Name = "LBLValorTamañoTrampa"
        '
        'LBLTamañoTrampa
        '
        resources.ApplyResources(Me.LBLTamañoTrampa, "LBLTamañoTrampa")
        Me.LBLTamañoTrampa.Name = "LBLTamañoTrampa"
        '
        'HSBTamañoTrampa
        '
        resources.ApplyResources(Me.HSBTamañoTrampa, "HSBTamañoTrampa")
        Me.HSBTamañoTrampa.Maximum = 2000000
        Me.HSBTamañoTrampa.Minimum = 1
        Me.HSBTamañoTrampa.Name = "HSBTamañoTrampa"
        Me.HSBTamañoTrampa.Value = 1
        '
        'BTNAplicarTrampa
        '
        resources.ApplyResources(Me.BTNAplicarTrampa, "BTNAplicarTrampa")
        Me.BTNAplicarTrampa.Name = "BTNAplicarTrampa"
        Me.BTNAplicarTrampa.UseVisualStyleBackColor = True
        '
        'CHKVerTrampaActual
        '
        resources.ApplyResources(Me.CHKVerTrampaActual, "CHKVerTrampaActual")
        Me.CHKVerTrampaActual.Checked = True
        Me.CHKVerTrampaActual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerTrampaActual.Name = "CHKVerTrampaActual"
        Me.CHKVerTrampaActual.UseVisualStyleBackColor = True
        '
        'LBLTamañoTrampaDec
        '
        resources.ApplyResources(Me.LBLTamañoTrampaDec, "LBLTamañoTrampaDec")
        Me.LBLTamañoTrampaDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLTamañoTrampaDec.Name = "LBLTamañoTrampaDec"
        '
        'PLineaPaletaTrampa
        '
        resources.ApplyResources(Me.PLineaPaletaTrampa, "PLineaPaletaTrampa")
        Me.PLineaPaletaTrampa.Name = "PLineaPaletaTrampa"
        '
        'PBVistaPreviaTrampa
        '
        Me.PBVistaPreviaTrampa.BackColor = System.Drawing.Color.Black
        Me.PBVistaPreviaTrampa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBVistaPreviaTrampa, "PBVistaPreviaTrampa")
        Me.PBVistaPreviaTrampa.Name = "PBVistaPreviaTrampa"
        Me.PBVistaPreviaTrampa.TabStop = False
        '
        'PBordeVistaPreviaTrampa
        '
        Me.PBordeVistaPreviaTrampa.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.PBordeVistaPreviaTrampa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBordeVistaPreviaTrampa, "PBordeVistaPreviaTrampa")
        Me.PBordeVistaPreviaTrampa.Name = "PBordeVistaPreviaTrampa"
        '
        'BTNSuperFormula
        '
        resources.ApplyResources(Me.BTNSuperFormula, "BTNSuperFormula")
        Me.BTNSuperFormula.Name = "BTNSuperFormula"
        Me.BTNSuperFormula.UseVisualStyleBackColor = True
        '
        'HSBDivisorTrampa
        '
        resources.ApplyResources(Me.HSBDivisorTrampa, "HSBDivisorTrampa")
        Me.HSBDivisorTrampa.LargeChange = 1
        Me.HSBDivisorTrampa.Maximum = 24
        Me.HSBDivisorTrampa.Minimum = -1
        Me.HSBDivisorTrampa.Name = "HSBDivisorTrampa"
        Me.HSBDivisorTrampa.Value = -1
        '
        'TPRotacion
        '
        Me.TPRotacion.Controls.Add(Me.PInfoRotacion)
        Me.TPRotacion.Controls.Add(Me.BTNRestablecerRotacion)
        Me.TPRotacion.Controls.Add(Me.RBMandelbrot)
        Me.TPRotacion.Controls.Add(Me.PBVistaPreviaRotacion)
        Me.TPRotacion.Controls.Add(Me.CHKVerRotacionActual)
        Me.TPRotacion.Controls.Add(Me.RBMapa)
        Me.TPRotacion.Controls.Add(Me.RBEstrella)
        Me.TPRotacion.Controls.Add(Me.RBEje)
        Me.TPRotacion.Controls.Add(Me.BTNAplicarRotacion)
        Me.TPRotacion.Controls.Add(Me.LBLRotacion)
        Me.TPRotacion.Controls.Add(Me.LBLValorRotacion)
        Me.TPRotacion.Controls.Add(Me.LBLRotacionDec)
        Me.TPRotacion.Controls.Add(Me.PBordeVistaPreviaRotacion)
        resources.ApplyResources(Me.TPRotacion, "TPRotacion")
        Me.TPRotacion.Name = "TPRotacion"
        Me.TPRotacion.UseVisualStyleBackColor = True
        '
        'PInfoRotacion
        '
        resources.ApplyResources(Me.PInfoRotacion, "PInfoRotacion")
        Me.PInfoRotacion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoRotacion.Name = "PInfoRotacion"
        '
        'BTNRestablecerRotacion
        '
        resources.ApplyResources(Me.BTNRestablecerRotacion, "BTNRestablecerRotacion")
        Me.BTNRestablecerRotacion.Name = "BTNRestablecerRotacion"
        Me.BTNRestablecerRotacion.UseVisualStyleBackColor = True
        '
        'RBMandelbrot
        '
        resources.ApplyResources(Me.RBMandelbrot, "RBMandelbrot")
        Me.RBMandelbrot.Name = "RBMandelbrot"
        Me.RBMandelbrot.UseVisualStyleBackColor = True
        '
        'PBVistaPreviaRotacion
        '
        Me.PBVistaPreviaRotacion.BackColor = System.Drawing.Color.Black
        Me.PBVistaPreviaRotacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBVistaPreviaRotacion.Cursor = System.Windows.Forms.Cursors.NoMoveHoriz
        resources.ApplyResources(Me.PBVistaPreviaRotacion, "PBVistaPreviaRotacion")
        Me.PBVistaPreviaRotacion.Name = "PBVistaPreviaRotacion"
        Me.PBVistaPreviaRotacion.TabStop = False
        '
        'CHKVerRotacionActual
        '
        resources.ApplyResources(Me.CHKVerRotacionActual, "CHKVerRotacionActual")
        Me.CHKVerRotacionActual.Checked = True
        Me.CHKVerRotacionActual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerRotacionActual.Name = "CHKVerRotacionActual"
        Me.CHKVerRotacionActual.UseVisualStyleBackColor = True
        '
        'RBMapa
        '
        resources.ApplyResources(Me.RBMapa, "RBMapa")
        Me.RBMapa.Name = "RBMapa"
        Me.RBMapa.UseVisualStyleBackColor = True
        '
        'RBEstrella
        '
        resources.ApplyResources(Me.RBEstrella, "RBEstrella")
        Me.RBEstrella.Name = "RBEstrella"
        Me.RBEstrella.UseVisualStyleBackColor = True
        '
        'RBEje
        '
        resources.ApplyResources(Me.RBEje, "RBEje")
        Me.RBEje.Name = "RBEje"
        Me.RBEje.UseVisualStyleBackColor = True
        '
        'BTNAplicarRotacion
        '
        resources.ApplyResources(Me.BTNAplicarRotacion, "BTNAplicarRotacion")
        Me.BTNAplicarRotacion.Name = "BTNAplicarRotacion"
        Me.BTNAplicarRotacion.UseVisualStyleBackColor = True
        '
        'LBLRotacion
        '
        resources.ApplyResources(Me.LBLRotacion, "LBLRotacion")
        Me.LBLRotacion.Name = "LBLRotacion"
        '
        'LBLValorRotacion
        '
        resources.ApplyResources(Me.LBLValorRotacion, "LBLValorRotacion")
        Me.LBLValorRotacion.Name = "LBLValorRotacion"
        '
        'LBLRotacionDec
        '
        resources.ApplyResources(Me.LBLRotacionDec, "LBLRotacionDec")
        Me.LBLRotacionDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLRotacionDec.Name = "LBLRotacionDec"
        '
        'PBordeVistaPreviaRotacion
        '
        Me.PBordeVistaPreviaRotacion.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.PBordeVistaPreviaRotacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBordeVistaPreviaRotacion, "PBordeVistaPreviaRotacion")
        Me.PBordeVistaPreviaRotacion.Name = "PBordeVistaPreviaRotacion"
        '
        'TemporizadorBusqueda
        '
        Me.TemporizadorBusqueda.Interval = 400
        '
        'CDColorExterior
        '
        Me.CDColorExterior.AnyColor = True
        Me.CDColorExterior.Color = System.Drawing.Color.Transparent
        Me.CDColorExterior.FullOpen = True
        Me.CDColorExterior.SolidColorOnly = True
        '
        'TemporizadorTrampa
        '
        Me.TemporizadorTrampa.Interval = 500
        '
        'GBDecimal
        '
        Me.GBDecimal.Controls.Add(Me.BTNResetearValores)
        Me.GBDecimal.Controls.Add(Me.TBDecimal)
        Me.GBDecimal.Controls.Add(Me.LBLDecimal)
        resources.ApplyResources(Me.GBDecimal, "GBDecimal")
        Me.GBDecimal.Name = "GBDecimal"
        Me.GBDecimal.TabStop = False
        '
        'BTNResetearValores
        '
        resources.ApplyResources(Me.BTNResetearValores, "BTNResetearValores")
        Me.BTNResetearValores.Name = "BTNResetearValores"
        Me.BTNResetearValores.UseVisualStyleBackColor = True
        '
        'TBDecimal
        '
        resources.ApplyResources(Me.TBDecimal, "TBDecimal")
        Me.TBDecimal.LargeChange = 1
        Me.TBDecimal.Maximum = 6
        Me.TBDecimal.Name = "TBDecimal"
        Me.TBDecimal.Value = 1
        '
        'LBLDecimal
        '
        resources.ApplyResources(Me.LBLDecimal, "LBLDecimal")
        Me.LBLDecimal.Name = "LBLDecimal"
        '
        'TemporizadorRotacion
        '
        Me.TemporizadorRotacion.Interval = 500
        '
        'CHKDecimal
        '
        resources.ApplyResources(Me.CHKDecimal, "CHKDecimal")
        Me.CHKDecimal.Checked = True
        Me.CHKDecimal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKDecimal.Name = "CHKDecimal"
        Me.CHKDecimal.UseVisualStyleBackColor = True
        '
        'LBLControlDecimal
        '
        resources.ApplyResources(Me.LBLControlDecimal, "LBLControlDecimal")
        Me.LBLControlDecimal.Name = "LBLControlDecimal"
        '
        'TemporizadorColoracion
        '
        Me.TemporizadorColoracion.Interval = 500
        '
        'TemporizadorMovimientoClick
        '
        Me.TemporizadorMovimientoClick.Interval = 500
        Me.TemporizadorMovimientoClick.Tag = ""
        '
        'CDColorUltimaIteracion
        '
        Me.CDColorUltimaIteracion.AnyColor = True
        Me.CDColorUltimaIteracion.FullOpen = True
        Me.CDColorUltimaIteracion.SolidColorOnly = True
        '
        'TemporizadorGamma
        '
        Me.TemporizadorGamma.Interval = 500
        '
        'CDColorSombra
        '
        Me.CDColorSombra.AnyColor = True
        Me.CDColorSombra.FullOpen = True
        Me.CDColorSombra.SolidColorOnly = True
        '
        'FRMEdicion
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LBLControlDecimal)
        Me.Controls.Add(Me.CHKDecimal)
        Me.Controls.Add(Me.GBDecimal)
        Me.Controls.Add(Me.TCEdicion)
        Me.Controls.Add(Me.GBEdicionGeneral)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMEdicion"
        Me.GBEdicionGeneral.ResumeLayout(False)
        Me.GBEdicionGeneral.PerformLayout()
        Me.TCEdicion.ResumeLayout(False)
        Me.TPPaletas.ResumeLayout(False)
        Me.TPPaletas.PerformLayout()
        CType(Me.PBVistaPreviaPaleta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TPColoracion.ResumeLayout(False)
        Me.TPColoracion.PerformLayout()
        CType(Me.PBVistaPreviaColoracion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PControlesColoracionEscape.ResumeLayout(False)
        Me.PControlesColoracionEscape.PerformLayout()
        Me.PControlesColoracionDistancia.ResumeLayout(False)
        Me.PControlesColoracionDistancia.PerformLayout()
        Me.PControlesColoracionAngulo.ResumeLayout(False)
        Me.PControlesColoracionAngulo.PerformLayout()
        Me.TPTrampa.ResumeLayout(False)
        Me.TPTrampa.PerformLayout()
        CType(Me.PBVistaPreviaTiraColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVistaPreviaTrampa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TPRotacion.ResumeLayout(False)
        Me.TPRotacion.PerformLayout()
        CType(Me.PBVistaPreviaRotacion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBDecimal.ResumeLayout(False)
        Me.GBDecimal.PerformLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
