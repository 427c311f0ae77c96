Partial Class FRMArchivo
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMArchivo))
        Me.SFDGuardarImagen = New System.Windows.Forms.SaveFileDialog()
        Me.OFDImportarPaletas = New System.Windows.Forms.OpenFileDialog()
        Me.GBLienzo = New System.Windows.Forms.GroupBox()
        Me.PEficiencia = New System.Windows.Forms.Panel()
        Me.CBFractales = New System.Windows.Forms.ComboBox()
        Me.BTNNuevoLienzo = New System.Windows.Forms.Button()
        Me.GBImagenes = New System.Windows.Forms.GroupBox()
        Me.BTNAbrirImagenes = New System.Windows.Forms.Button()
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.TCArchivo = New System.Windows.Forms.TabControl()
        Me.TPPuntoActual = New System.Windows.Forms.TabPage()
        Me.PPuntoActual = New System.Windows.Forms.Panel()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.LNKPublicar = New System.Windows.Forms.LinkLabel()
        Me.CHKPublicar = New System.Windows.Forms.CheckBox()
        Me.TXTComentarioParametros = New System.Windows.Forms.TextBox()
        Me.PBVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.BTNRegistrarParametros = New System.Windows.Forms.Button()
        Me.TXTNombreParametros = New System.Windows.Forms.TextBox()
        Me.TPPuntosRegistrados = New System.Windows.Forms.TabPage()
        Me.BTNRenombrarParametros = New System.Windows.Forms.Button()
        Me.CHKSeleccionarTodosLosParametrosRegistrados = New System.Windows.Forms.CheckBox()
        Me.BTNBorrarParametros = New System.Windows.Forms.Button()
        Me.BTNCargarParametros = New System.Windows.Forms.Button()
        Me.LVParametrosRegistrados = New System.Windows.Forms.ListView()
        Me.CHNombre = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTipoPG = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHComentario = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasPuntos = New System.Windows.Forms.ImageList(Me.components)
        Me.TPRecuperarPunto = New System.Windows.Forms.TabPage()
        Me.CHKSeleccionarTodosLosPuntosDescartados = New System.Windows.Forms.CheckBox()
        Me.BTNRecuperar = New System.Windows.Forms.Button()
        Me.LVRecuperarParametros = New System.Windows.Forms.ListView()
        Me.CHNumeroRP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHFecha = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTipoRP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasRecuperar = New System.Windows.Forms.ImageList(Me.components)
        Me.TPHibernaciones = New System.Windows.Forms.TabPage()
        Me.BTNContinuarHibernaciones = New System.Windows.Forms.Button()
        Me.BTNDescartarHibernaciones = New System.Windows.Forms.Button()
        Me.CHKSeleccionarTodosLosCalculos = New System.Windows.Forms.CheckBox()
        Me.LVHibernaciones = New System.Windows.Forms.ListView()
        Me.CHIdentificador = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHPorcentaje = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTipo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTamaño = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHEvento = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasHibernaciones = New System.Windows.Forms.ImageList(Me.components)
        Me.TPPaletas = New System.Windows.Forms.TabPage()
        Me.CBTipoPaleta = New System.Windows.Forms.ComboBox()
        Me.BTNImportarPaletas = New System.Windows.Forms.Button()
        Me.BTNBorrarPaletas = New System.Windows.Forms.Button()
        Me.CHKSeleccionarTodasLasPaletas = New System.Windows.Forms.CheckBox()
        Me.LVPaletas = New System.Windows.Forms.ListView()
        Me.CHNombrePaleta = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHNumeroColoresPaleta = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasPaletasIntegradas = New System.Windows.Forms.ImageList(Me.components)
        Me.TPPatrones = New System.Windows.Forms.TabPage()
        Me.BTNImportarPatrones = New System.Windows.Forms.Button()
        Me.BTNBorrarPatrones = New System.Windows.Forms.Button()
        Me.CHKSeleccionarTodosLosPatrones = New System.Windows.Forms.CheckBox()
        Me.LVPatrones = New System.Windows.Forms.ListView()
        Me.CHNombrePatron = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTamañoPatron = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasPatrones = New System.Windows.Forms.ImageList(Me.components)
        Me.TPSuperFormulas = New System.Windows.Forms.TabPage()
        Me.BTNImportarSuperFormulas = New System.Windows.Forms.Button()
        Me.BTNBorrarSuperFormulas = New System.Windows.Forms.Button()
        Me.CHKSeleccionarTodasLasSuperFormulas = New System.Windows.Forms.CheckBox()
        Me.LVSuperFormulas = New System.Windows.Forms.ListView()
        Me.CHNombreSuperFormula = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CH_M1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CH_M2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CH_N1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CH_N2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CH_N3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHEscala = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHAnular = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasSuperFormulas = New System.Windows.Forms.ImageList(Me.components)
        Me.TPFormulas = New System.Windows.Forms.TabPage()
        Me.BTNImportarFormulas = New System.Windows.Forms.Button()
        Me.BTNBorrarFormulas = New System.Windows.Forms.Button()
        Me.CHKSeleccionarTodasLasFormulas = New System.Windows.Forms.CheckBox()
        Me.LVFormulas = New System.Windows.Forms.ListView()
        Me.CHNombreFormula = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHFormula = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHClasificacion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasFormulas = New System.Windows.Forms.ImageList(Me.components)
        Me.OFDImportarPatrones = New System.Windows.Forms.OpenFileDialog()
        Me.ILMiniaturasPaletasExternas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasPaletasPersonalizadas = New System.Windows.Forms.ImageList(Me.components)
        Me.BTNTestEficiencia = New System.Windows.Forms.Button()
        Me.OFDImportarSuperFormulas = New System.Windows.Forms.OpenFileDialog()
        Me.OFDImportarFormulas = New System.Windows.Forms.OpenFileDialog()
        Me.GBLienzo.SuspendLayout()
        Me.GBImagenes.SuspendLayout()
        Me.TCArchivo.SuspendLayout()
        Me.TPPuntoActual.SuspendLayout()
        Me.PPuntoActual.SuspendLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TPPuntosRegistrados.SuspendLayout()
        Me.TPRecuperarPunto.SuspendLayout()
        Me.TPHibernaciones.SuspendLayout()
        Me.TPPaletas.SuspendLayout()
        Me.TPPatrones.SuspendLayout()
        Me.TPSuperFormulas.SuspendLayout()
        Me.TPFormulas.SuspendLayout()
        Me.SuspendLayout()
        '
        'SFDGuardarImagen
        '
        resources.ApplyResources(Me.SFDGuardarImagen, "SFDGuardarImagen")
        '
        'OFDImportarPaletas
        '
        resources.ApplyResources(Me.OFDImportarPaletas, "OFDImportarPaletas")
        '
        'GBLienzo
        '
        resources.ApplyResources(Me.GBLienzo, "GBLienzo")
        Me.GBLienzo.Controls.Add(Me.PEficiencia)
        Me.GBLienzo.Controls.Add(Me.CBFractales)
        Me.GBLienzo.Controls.Add(Me.BTNNuevoLienzo)
        Me.GBLienzo.Name = "GBLienzo"
        Me.GBLienzo.TabStop = False
        '
        'PEficiencia
        '
        resources.ApplyResources(Me.PEficiencia, "PEficiencia")
        Me.PEficiencia.Name = "PEficiencia"
        '
        'CBFractales
        '
        resources.ApplyResources(Me.CBFractales, "CBFractales")
        Me.CBFractales.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBFractales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBFractales.DropDownWidth = 255
        Me.CBFractales.FormattingEnabled = True
        Me.CBFractales.Name = "CBFractales"
        '
        'BTNNuevoLienzo
        '
        resources.ApplyResources(Me.BTNNuevoLienzo, "BTNNuevoLienzo")
        Me.BTNNuevoLienzo.Name = "BTNNuevoLienzo"
        Me.BTNNuevoLienzo.UseVisualStyleBackColor = True
        '
        'GBImagenes
        '
        resources.ApplyResources(Me.GBImagenes, "GBImagenes")
        Me.GBImagenes.Controls.Add(Me.BTNAbrirImagenes)
        Me.GBImagenes.Controls.Add(Me.BTNGuardarImagen)
        Me.GBImagenes.Name = "GBImagenes"
        Me.GBImagenes.TabStop = False
        '
        'BTNAbrirImagenes
        '
        resources.ApplyResources(Me.BTNAbrirImagenes, "BTNAbrirImagenes")
        Me.BTNAbrirImagenes.Name = "BTNAbrirImagenes"
        Me.BTNAbrirImagenes.UseVisualStyleBackColor = True
        '
        'BTNGuardarImagen
        '
        resources.ApplyResources(Me.BTNGuardarImagen, "BTNGuardarImagen")
        Me.BTNGuardarImagen.Name = "BTNGuardarImagen"
        Me.BTNGuardarImagen.UseVisualStyleBackColor = True
        '
        'TCArchivo
        '
        resources.ApplyResources(Me.TCArchivo, "TCArchivo")
        Me.TCArchivo.Controls.Add(Me.TPPuntoActual)
        Me.TCArchivo.Controls.Add(Me.TPPuntosRegistrados)
        Me.TCArchivo.Controls.Add(Me.TPRecuperarPunto)
        Me.TCArchivo.Controls.Add(Me.TPHibernaciones)
        Me.TCArchivo.Controls.Add(Me.TPPaletas)
        Me.TCArchivo.Controls.Add(Me.TPPatrones)
        Me.TCArchivo.Controls.Add(Me.TPSuperFormulas)
        Me.TCArchivo.Controls.Add(Me.TPFormulas)
        Me.TCArchivo.Name = "TCArchivo"
        Me.TCArchivo.SelectedIndex = 0
        '
        'TPPuntoActual
        '
        resources.ApplyResources(Me.TPPuntoActual, "TPPuntoActual")
        Me.TPPuntoActual.Controls.Add(Me.PPuntoActual)
        Me.TPPuntoActual.Name = "TPPuntoActual"
        Me.TPPuntoActual.UseVisualStyleBackColor = True
        '
        'PPuntoActual
        '
        resources.ApplyResources(Me.PPuntoActual, "PPuntoActual")
        Me.PPuntoActual.Controls.Add(Me.PInfo)
        Me.PPuntoActual.Controls.Add(Me.LNKPublicar)
        Me.PPuntoActual.Controls.Add(Me.CHKPublicar)
        Me.PPuntoActual.Controls.Add(Me.TXTComentarioParametros)
        Me.PPuntoActual.Controls.Add(Me.PBVistaPrevia)
        Me.PPuntoActual.Controls.Add(Me.BTNRegistrarParametros)
        Me.PPuntoActual.Controls.Add(Me.TXTNombreParametros)
        Me.PPuntoActual.Name = "PPuntoActual"
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'LNKPublicar
        '
        resources.ApplyResources(Me.LNKPublicar, "LNKPublicar")
        Me.LNKPublicar.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LNKPublicar.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.LNKPublicar.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LNKPublicar.Name = "LNKPublicar"
        Me.LNKPublicar.TabStop = True
        Me.LNKPublicar.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        '
        'CHKPublicar
        '
        resources.ApplyResources(Me.CHKPublicar, "CHKPublicar")
        Me.CHKPublicar.Name = "CHKPublicar"
        Me.CHKPublicar.UseVisualStyleBackColor = True
        '
        'TXTComentarioParametros
        '
        resources.ApplyResources(Me.TXTComentarioParametros, "TXTComentarioParametros")
        Me.TXTComentarioParametros.ForeColor = System.Drawing.Color.Gray
        Me.TXTComentarioParametros.Name = "TXTComentarioParametros"
        '
        'PBVistaPrevia
        '
        resources.ApplyResources(Me.PBVistaPrevia, "PBVistaPrevia")
        Me.PBVistaPrevia.BackColor = System.Drawing.Color.Black
        Me.PBVistaPrevia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPrevia.Name = "PBVistaPrevia"
        Me.PBVistaPrevia.TabStop = False
        '
        'BTNRegistrarParametros
        '
        resources.ApplyResources(Me.BTNRegistrarParametros, "BTNRegistrarParametros")
        Me.BTNRegistrarParametros.Name = "BTNRegistrarParametros"
        Me.BTNRegistrarParametros.UseVisualStyleBackColor = True
        '
        'TXTNombreParametros
        '
        resources.ApplyResources(Me.TXTNombreParametros, "TXTNombreParametros")
        Me.TXTNombreParametros.ForeColor = System.Drawing.Color.Gray
        Me.TXTNombreParametros.Name = "TXTNombreParametros"
        '
        'TPPuntosRegistrados
        '
        resources.ApplyResources(Me.TPPuntosRegistrados, "TPPuntosRegistrados")
        Me.TPPuntosRegistrados.Controls.Add(Me.BTNRenombrarParametros)
        Me.TPPuntosRegistrados.Controls.Add(Me.CHKSeleccionarTodosLosParametrosRegistrados)
        Me.TPPuntosRegistrados.Controls.Add(Me.BTNBorrarParametros)
        Me.TPPuntosRegistrados.Controls.Add(Me.BTNCargarParametros)
        Me.TPPuntosRegistrados.Controls.Add(Me.LVParametrosRegistrados)
        Me.TPPuntosRegistrados.Name = "TPPuntosRegistrados"
        Me.TPPuntosRegistrados.UseVisualStyleBackColor = True
        '
        'BTNRenombrarParametros
        '
        resources.ApplyResources(Me.BTNRenombrarParametros, "BTNRenombrarParametros")
        Me.BTNRenombrarParametros.Name = "BTNRenombrarParametros"
        Me.BTNRenombrarParametros.UseVisualStyleBackColor = True
        '
        'CHKSeleccionarTodosLosParametrosRegistrados
        '
        resources.ApplyResources(Me.CHKSeleccionarTodosLosParametrosRegistrados, "CHKSeleccionarTodosLosParametrosRegistrados")
        Me.CHKSeleccionarTodosLosParametrosRegistrados.Name = "CHKSeleccionarTodosLosParametrosRegistrados"
        Me.CHKSeleccionarTodosLosParametrosRegistrados.UseVisualStyleBackColor = True
        '
        'BTNBorrarParametros
        '
        resources.ApplyResources(Me.BTNBorrarParametros, "BTNBorrarParametros")
        Me.BTNBorrarParametros.Name = "BTNBorrarParametros"
        Me.BTNBorrarParametros.UseVisualStyleBackColor = True
        '
        'BTNCargarParametros
        '
        resources.ApplyResources(Me.BTNCargarParametros, "BTNCargarParametros")
        Me.BTNCargarParametros.Name = "BTNCargarParametros"
        Me.BTNCargarParametros.UseVisualStyleBackColor = True
        '
        'LVParametrosRegistrados
        '
        resources.ApplyResources(Me.LVParametrosRegistrados, "LVParametrosRegistrados")
        Me.LVParametrosRegistrados.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHNombre, Me.CHTipoPG, Me.CHComentario})
        Me.LVParametrosRegistrados.FullRowSelect = True
        Me.LVParametrosRegistrados.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVParametrosRegistrados.HideSelection = False
        Me.LVParametrosRegistrados.Name = "LVParametrosRegistrados"
        Me.LVParametrosRegistrados.SmallImageList = Me.ILMiniaturasPuntos
        Me.LVParametrosRegistrados.UseCompatibleStateImageBehavior = False
        Me.LVParametrosRegistrados.View = System.Windows.Forms.View.Details
        '
        'CHNombre
        '
        resources.ApplyResources(Me.CHNombre, "CHNombre")
        '
        'CHTipoPG
        '
        resources.ApplyResources(Me.CHTipoPG, "CHTipoPG")
        '
        'CHComentario
        '
        resources.ApplyResources(Me.CHComentario, "CHComentario")
        '
        'ILMiniaturasPuntos
        '
        Me.ILMiniaturasPuntos.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPuntos, "ILMiniaturasPuntos")
        Me.ILMiniaturasPuntos.TransparentColor = System.Drawing.Color.Transparent
        '
        'TPRecuperarPunto
        '
        resources.ApplyResources(Me.TPRecuperarPunto, "TPRecuperarPunto")
        Me.TPRecuperarPunto.Controls.Add(Me.CHKSeleccionarTodosLosPuntosDescartados)
        Me.TPRecuperarPunto.Controls.Add(Me.BTNRecuperar)
        Me.TPRecuperarPunto.Controls.Add(Me.LVRecuperarParametros)
        Me.TPRecuperarPunto.Name = "TPRecuperarPunto"
        Me.TPRecuperarPunto.UseVisualStyleBackColor = True
        '
        'CHKSeleccionarTodosLosPuntosDescartados
        '
        resources.ApplyResources(Me.CHKSeleccionarTodosLosPuntosDescartados, "CHKSeleccionarTodosLosPuntosDescartados")
        Me.CHKSeleccionarTodosLosPuntosDescartados.Name = "CHKSeleccionarTodosLosPuntosDescartados"
        Me.CHKSeleccionarTodosLosPuntosDescartados.UseVisualStyleBackColor = True
        '
        'BTNRecuperar
        '
        resources.ApplyResources(Me.BTNRecuperar, "BTNRecuperar")
        Me.BTNRecuperar.Name = "BTNRecuperar"
        Me.BTNRecuperar.UseVisualStyleBackColor = True
        '
        'LVRecuperarParametros
        '
        resources.ApplyResources(Me.LVRecuperarParametros, "LVRecuperarParametros")
        Me.LVRecuperarParametros.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHNumeroRP, Me.CHFecha, Me.CHTipoRP})
        Me.LVRecuperarParametros.FullRowSelect = True
        Me.LVRecuperarParametros.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVRecuperarParametros.HideSelection = False
        Me.LVRecuperarParametros.Name = "LVRecuperarParametros"
        Me.LVRecuperarParametros.SmallImageList = Me.ILMiniaturasRecuperar
        Me.LVRecuperarParametros.UseCompatibleStateImageBehavior = False
        Me.LVRecuperarParametros.View = System.Windows.Forms.View.Details
        '
        'CHNumeroRP
        '
        resources.ApplyResources(Me.CHNumeroRP, "CHNumeroRP")
        '
        'CHFecha
        '
        resources.ApplyResources(Me.CHFecha, "CHFecha")
        '
        'CHTipoRP
        '
        resources.ApplyResources(Me.CHTipoRP, "CHTipoRP")
        '
        'ILMiniaturasRecuperar
        '
        Me.ILMiniaturasRecuperar.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasRecuperar, "ILMiniaturasRecuperar")
        Me.ILMiniaturasRecuperar.TransparentColor = System.Drawing.Color.Transparent
        '
        'TPHibernaciones
        '
        resources.ApplyResources(Me.TPHibernaciones, "TPHibernaciones")
        Me.TPHibernaciones.Controls.Add(Me.BTNContinuarHibernaciones)
        Me.TPHibernaciones.Controls.Add(Me.BTNDescartarHibernaciones)
        Me.TPHibernaciones.Controls.Add(Me.CHKSeleccionarTodosLosCalculos)
        Me.TPHibernaciones.Controls.Add(Me.LVHibernaciones)
        Me.TPHibernaciones.Name = "TPHibernaciones"
        Me.TPHibernaciones.UseVisualStyleBackColor = True
        '
        'BTNContinuarHibernaciones
        '
        resources.ApplyResources(Me.BTNContinuarHibernaciones, "BTNContinuarHibernaciones")
        Me.BTNContinuarHibernaciones.Name = "BTNContinuarHibernaciones"
        Me.BTNContinuarHibernaciones.UseVisualStyleBackColor = True
        '
        'BTNDescartarHibernaciones
        '
        resources.ApplyResources(Me.BTNDescartarHibernaciones, "BTNDescartarHibernaciones")
        Me.BTNDescartarHibernaciones.Name = "BTNDescartarHibernaciones"
        Me.BTNDescartarHibernaciones.UseVisualStyleBackColor = True
        '
        'CHKSeleccionarTodosLosCalculos
        '
        resources.ApplyResources(Me.CHKSeleccionarTodosLosCalculos, "CHKSeleccionarTodosLosCalculos")
        Me.CHKSeleccionarTodosLosCalculos.Name = "CHKSeleccionarTodosLosCalculos"
        Me.CHKSeleccionarTodosLosCalculos.UseVisualStyleBackColor = True
        '
        'LVHibernaciones
        '
        resources.ApplyResources(Me.LVHibernaciones, "LVHibernaciones")
        Me.LVHibernaciones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHIdentificador, Me.CHPorcentaje, Me.CHTipo, Me.CHTamaño, Me.CHEvento})
        Me.LVHibernaciones.FullRowSelect = True
        Me.LVHibernaciones.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVHibernaciones.HideSelection = False
        Me.LVHibernaciones.Name = "LVHibernaciones"
        Me.LVHibernaciones.SmallImageList = Me.ILMiniaturasHibernaciones
        Me.LVHibernaciones.UseCompatibleStateImageBehavior = False
        Me.LVHibernaciones.View = System.Windows.Forms.View.Details
        '
        'CHIdentificador
        '
        resources.ApplyResources(Me.CHIdentificador, "CHIdentificador")
        '
        'CHPorcentaje
        '
        resources.ApplyResources(Me.CHPorcentaje, "CHPorcentaje")
        '
        'CHTipo
        '
        resources.ApplyResources(Me.CHTipo, "CHTipo")
        '
        'CHTamaño
        '
        resources.ApplyResources(Me.CHTamaño, "CHTamaño")
        '
        'CHEvento
        '
        resources.ApplyResources(Me.CHEvento, "CHEvento")
        '
        'ILMiniaturasHibernaciones
        '
        Me.ILMiniaturasHibernaciones.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasHibernaciones, "ILMiniaturasHibernaciones")
        Me.ILMiniaturasHibernaciones.TransparentColor = System.Drawing.Color.Transparent
        '
        'TPPaletas
        '
        resources.ApplyResources(Me.TPPaletas, "TPPaletas")
        Me.TPPaletas.Controls.Add(Me.CBTipoPaleta)
        Me.TPPaletas.Controls.Add(Me.BTNImportarPaletas)
        Me.TPPaletas.Controls.Add(Me.BTNBorrarPaletas)
        Me.TPPaletas.Controls.Add(Me.CHKSeleccionarTodasLasPaletas)
        Me.TPPaletas.Controls.Add(Me.LVPaletas)
        Me.TPPaletas.Name = "TPPaletas"
        Me.TPPaletas.UseVisualStyleBackColor = True
        '
        'CBTipoPaleta
        '
        resources.ApplyResources(Me.CBTipoPaleta, "CBTipoPaleta")
        Me.CBTipoPaleta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoPaleta.DropDownWidth = 71
        Me.CBTipoPaleta.FormattingEnabled = True
        Me.CBTipoPaleta.Items.AddRange(New Object() {resources.GetString("CBTipoPaleta.Items"), resources.GetString("CBTipoPaleta.Items1"), resources.GetString("CBTipoPaleta.Items2")})
        Me.CBTipoPaleta.Name = "CBTipoPaleta"
        '
        'BTNImportarPaletas
        '
        resources.ApplyResources(Me.BTNImportarPaletas, "BTNImportarPaletas")
        Me.BTNImportarPaletas.Name = "BTNImportarPaletas"
        Me.BTNImportarPaletas.UseVisualStyleBackColor = True
        '
        'BTNBorrarPaletas
        '
        resources.ApplyResources(Me.BTNBorrarPaletas, "BTNBorrarPaletas")
        Me.BTNBorrarPaletas.Name = "BTNBorrarPaletas"
        Me.BTNBorrarPaletas.UseVisualStyleBackColor = True
        '
        'CHKSeleccionarTodasLasPaletas
        '
        resources.ApplyResources(Me.CHKSeleccionarTodasLasPaletas, "CHKSeleccionarTodasLasPaletas")
        Me.CHKSeleccionarTodasLasPaletas.Name = "CHKSeleccionarTodasLasPaletas"
        Me.CHKSeleccionarTodasLasPaletas.UseVisualStyleBackColor = True
        '
        'LVPaletas
        '
        resources.ApplyResources(Me.LVPaletas, "LVPaletas")
        Me.LVPaletas.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHNombrePaleta, Me.CHNumeroColoresPaleta})
        Me.LVPaletas.FullRowSelect = True
        Me.LVPaletas.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVPaletas.HideSelection = False
        Me.LVPaletas.Name = "LVPaletas"
        Me.LVPaletas.SmallImageList = Me.ILMiniaturasPaletasIntegradas
        Me.LVPaletas.UseCompatibleStateImageBehavior = False
        Me.LVPaletas.View = System.Windows.Forms.View.Details
        '
        'CHNombrePaleta
        '
        resources.ApplyResources(Me.CHNombrePaleta, "CHNombrePaleta")
        '
        'CHNumeroColoresPaleta
        '
        resources.ApplyResources(Me.CHNumeroColoresPaleta, "CHNumeroColoresPaleta")
        '
        'ILMiniaturasPaletasIntegradas
        '
        Me.ILMiniaturasPaletasIntegradas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPaletasIntegradas, "ILMiniaturasPaletasIntegradas")
        Me.ILMiniaturasPaletasIntegradas.TransparentColor = System.Drawing.Color.Transparent
        '
        'TPPatrones
        '
        resources.ApplyResources(Me.TPPatrones, "TPPatrones")
        Me.TPPatrones.Controls.Add(Me.BTNImportarPatrones)
        Me.TPPatrones.Controls.Add(Me.BTNBorrarPatrones)
        Me.TPPatrones.Controls.Add(Me.CHKSeleccionarTodosLosPatrones)
        Me.TPPatrones.Controls.Add(Me.LVPatrones)
        Me.TPPatrones.Name = "TPPatrones"
        Me.TPPatrones.UseVisualStyleBackColor = True
        '
        'BTNImportarPatrones
        '
        resources.ApplyResources(Me.BTNImportarPatrones, "BTNImportarPatrones")
        Me.BTNImportarPatrones.Name = "BTNImportarPatrones"
        Me.BTNImportarPatrones.UseVisualStyleBackColor = True
        '
        'BTNBorrarPatrones
        '
        resources.ApplyResources(Me.BTNBorrarPatrones, "BTNBorrarPatrones")
        Me.BTNBorrarPatrones.Name = "BTNBorrarPatrones"
        Me.BTNBorrarPatrones.UseVisualStyleBackColor = True
        '
        'CHKSeleccionarTodosLosPatrones
        '
        resources.ApplyResources(Me.CHKSeleccionarTodosLosPatrones, "CHKSeleccionarTodosLosPatrones")
        Me.CHKSeleccionarTodosLosPatrones.Name = "CHKSeleccionarTodosLosPatrones"
        Me.CHKSeleccionarTodosLosPatrones.UseVisualStyleBackColor = True
        '
        'LVPatrones
        '
        resources.ApplyResources(Me.LVPatrones, "LVPatrones")
        Me.LVPatrones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHNombrePatron, Me.CHTamañoPatron})
        Me.LVPatrones.FullRowSelect = True
        Me.LVPatrones.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVPatrones.HideSelection = False
        Me.LVPatrones.Name = "LVPatrones"
        Me.LVPatrones.SmallImageList = Me.ILMiniaturasPatrones
        Me.LVPatrones.UseCompatibleStateImageBehavior = False
        Me.LVPatrones.View = System.Windows.Forms.View.Details
        '
        'CHNombrePatron
        '
        resources.ApplyResources(Me.CHNombrePatron, "CHNombrePatron")
        '
        'CHTamañoPatron
        '
        resources.ApplyResources(Me.CHTamañoPatron, "CHTamañoPatron")
        '
        'ILMiniaturasPatrones
        '
        Me.ILMiniaturasPatrones.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPatrones, "ILMiniaturasPatrones")
        Me.ILMiniaturasPatrones.TransparentColor = System.Drawing.Color.Transparent
        '
        'TPSuperFormulas
        '
        resources.ApplyResources(Me.TPSuperFormulas, "TPSuperFormulas")
        Me.TPSuperFormulas.Controls.Add(Me.BTNImportarSuperFormulas)
        Me.TPSuperFormulas.Controls.Add(Me.BTNBorrarSuperFormulas)
        Me.TPSuperFormulas.Controls.Add(Me.CHKSeleccionarTodasLasSuperFormulas)
        Me.TPSuperFormulas.Controls.Add(Me.LVSuperFormulas)
        Me.TPSuperFormulas.Name = "TPSuperFormulas"
        Me.TPSuperFormulas.UseVisualStyleBackColor = True
        '
        'BTNImportarSuperFormulas
        '
        resources.ApplyResources(Me.BTNImportarSuperFormulas, "BTNImportarSuperFormulas")
        Me.BTNImportarSuperFormulas.Name = "BTNImportarSuperFormulas"
        Me.BTNImportarSuperFormulas.UseVisualStyleBackColor = True
        '
        'BTNBorrarSuperFormulas
        '
        resources.ApplyResources(Me.BTNBorrarSuperFormulas, "BTNBorrarSuperFormulas")
        Me.BTNBorrarSuperFormulas.Name = "BTNBorrarSuperFormulas"
        Me.BTNBorrarSuperFormulas.UseVisualStyleBackColor = True
        '
        'CHKSeleccionarTodasLasSuperFormulas
        '
        resources.ApplyResources(Me.CHKSeleccionarTodasLasSuperFormulas, "CHKSeleccionarTodasLasSuperFormulas")
        Me.CHKSeleccionarTodasLasSuperFormulas.Name = "CHKSeleccionarTodasLasSuperFormulas"
        Me.CHKSeleccionarTodasLasSuperFormulas.UseVisualStyleBackColor = True
        '
        'LVSuperFormulas
        '
        resources.ApplyResources(Me.LVSuperFormulas, "LVSuperFormulas")
        Me.LVSuperFormulas.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHNombreSuperFormula, Me.CH_M1, Me.CH_M2, Me.CH_N1, Me.CH_N2, Me.CH_N3, Me.CHEscala, Me.CHAnular})
        Me.LVSuperFormulas.FullRowSelect = True
        Me.LVSuperFormulas.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVSuperFormulas.HideSelection = False
        Me.LVSuperFormulas.Name = "LVSuperFormulas"
        Me.LVSuperFormulas.SmallImageList = Me.ILMiniaturasSuperFormulas
        Me.LVSuperFormulas.UseCompatibleStateImageBehavior = False
        Me.LVSuperFormulas.View = System.Windows.Forms.View.Details
        '
        'CHNombreSuperFormula
        '
        resources.ApplyResources(Me.CHNombreSuperFormula, "CHNombreSuperFormula")
        '
        'CH_M1
        '
        resources.ApplyResources(Me.CH_M1, "CH_M1")
        '
        'CH_M2
        '
        resources.ApplyResources(Me.CH_M2, "CH_M2")
        '
        'CH_N1
        '
        resources.ApplyResources(Me.CH_N1, "CH_N1")
        '
        'CH_N2
        '
        resources.ApplyResources(Me.CH_N2, "CH_N2")
        '
        'CH_N3
        '
        resources.ApplyResources(Me.CH_N3, "CH_N3")
        '
        'CHEscala
        '
        resources.ApplyResources(Me.CHEscala, "CHEscala")
        '
        'CHAnular
        '
        resources.ApplyResources(Me.CHAnular, "CHAnular")
        '
        'ILMiniaturasSuperFormulas
        '
        Me.ILMiniaturasSuperFormulas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasSuperFormulas, "ILMiniaturasSuperFormulas")
        Me.ILMiniaturasSuperFormulas.TransparentColor = System.Drawing.Color.Transparent
        '
        'TPFormulas
        '
        resources.ApplyResources(Me.TPFormulas, "TPFormulas")
        Me.TPFormulas.Controls.Add(Me.BTNImportarFormulas)
        Me.TPFormulas.Controls.Add(Me.BTNBorrarFormulas)
        Me.TPFormulas.Controls.Add(Me.CHKSeleccionarTodasLasFormulas)
        Me.TPFormulas.Controls.Add(Me.LVFormulas)
        Me.TPFormulas.Name = "TPFormulas"
        Me.TPFormulas.UseVisualStyleBackColor = True
        '
        'BTNImportarFormulas
        '
        resources.ApplyResources(Me.BTNImportarFormulas, "BTNImportarFormulas")
        Me.BTNImportarFormulas.Name = "BTNImportarFormulas"
        Me.BTNImportarFormulas.UseVisualStyleBackColor = True
        '
        'BTNBorrarFormulas
        '
        resources.ApplyResources(Me.BTNBorrarFormulas, "BTNBorrarFormulas")
        Me.BTNBorrarFormulas.Name = "BTNBorrarFormulas"
        Me.BTNBorrarFormulas.UseVisualStyleBackColor = True
        '
        'CHKSeleccionarTodasLasFormulas
        '
        resources.ApplyResources(Me.CHKSeleccionarTodasLasFormulas, "CHKSeleccionarTodasLasFormulas")
        Me.CHKSeleccionarTodasLasFormulas.Name = "CHKSeleccionarTodasLasFormulas"
        Me.CHKSeleccionarTodasLasFormulas.UseVisualStyleBackColor = True
        '
        'LVFormulas
        '
        resources.ApplyResources(Me.LVFormulas, "LVFormulas")
        Me.LVFormulas.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHNombreFormula, Me.CHFormula, Me.CHClasificacion})
        Me.LVFormulas.FullRowSelect = True
        Me.LVFormulas.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVFormulas.HideSelection = False
        Me.LVFormulas.Name = "LVFormulas"
        Me.LVFormulas.SmallImageList = Me.ILMiniaturasFormulas
        Me.LVFormulas.UseCompatibleStateImageBehavior = False
        Me.LVFormulas.View = System.Windows.Forms.View.Details
        '
        'CHNombreFormula
        '
        resources.ApplyResources(Me.CHNombreFormula, "CHNombreFormula")
        '
        'CHFormula
        '
        resources.ApplyResources(Me.CHFormula, "CHFormula")
        '
        'CHClasificacion
        '
        resources.ApplyResources(Me.CHClasificacion, "CHClasificacion")
        '
        'ILMiniaturasFormulas
        '
        Me.ILMiniaturasFormulas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasFormulas, "ILMiniaturasFormulas")
        Me.ILMiniaturasFormulas.TransparentColor = System.Drawing.Color.Transparent
        '
        'OFDImportarPatrones
        '
        resources.ApplyResources(Me.OFDImportarPatrones, "OFDImportarPatrones")
        '
        'ILMiniaturasPaletasExternas
        '
        Me.ILMiniaturasPaletasExternas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPaletasExternas, "ILMiniaturasPaletasExternas")
        Me.ILMiniaturasPaletasExternas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasPaletasPersonalizadas
        '
        Me.ILMiniaturasPaletasPersonalizadas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPaletasPersonalizadas, "ILMiniaturasPaletasPersonalizadas")
        Me.ILMiniaturasPaletasPersonalizadas.TransparentColor = System.Drawing.Color.Transparent
        '
        'BTNTestEficiencia
        '
        resources.ApplyResources(Me.BTNTestEficiencia, "BTNTestEficiencia")
        Me.BTNTestEficiencia.Name = "BTNTestEficiencia"
        Me.BTNTestEficiencia.UseVisualStyleBackColor = True
        '
        'OFDImportarSuperFormulas
        '
        resources.ApplyResources(Me.OFDImportarSuperFormulas, "OFDImportarSuperFormulas")
        '
        'OFDImportarFormulas
        '
        resources.ApplyResources(Me.OFDImportarFormulas, "OFDImportarFormulas")
        '
        'FRMArchivo
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.BTNTestEficiencia)
        Me.Controls.Add(Me.TCArchivo)
        Me.Controls.Add(Me.GBImagenes)
        Me.Controls.Add(Me.GBLienzo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMArchivo"
        Me.GBLienzo.ResumeLayout(False)
        Me.GBImagenes.ResumeLayout(False)
        Me.TCArchivo.ResumeLayout(False)
        Me.TPPuntoActual.ResumeLayout(False)
        Me.PPuntoActual.ResumeLayout(False)
        Me.PPuntoActual.PerformLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TPPuntosRegistrados.ResumeLayout(False)
        Me.TPPuntosRegistrados.PerformLayout()
        Me.TPRecuperarPunto.ResumeLayout(False)
        Me.TPRecuperarPunto.PerformLayout()
        Me.TPHibernaciones.ResumeLayout(False)
        Me.TPHibernaciones.PerformLayout()
        Me.TPPaletas.ResumeLayout(False)
        Me.TPPaletas.PerformLayout()
        Me.TPPatrones.ResumeLayout(False)
        Me.TPPatrones.PerformLayout()
        Me.TPSuperFormulas.ResumeLayout(False)
        Me.TPSuperFormulas.PerformLayout()
        Me.TPFormulas.ResumeLayout(False)
        Me.TPFormulas.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
