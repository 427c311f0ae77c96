<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMTrampa
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMTrampa))
        Me.GBMulticapa = New System.Windows.Forms.GroupBox()
        Me.LBLRotacionTrampaMultipleDec = New System.Windows.Forms.Label()
        Me.BTNRotarMasDiez = New System.Windows.Forms.Button()
        Me.BTNRotarMenosDiez = New System.Windows.Forms.Button()
        Me.LBLIncrementoRotacion = New System.Windows.Forms.Label()
        Me.BTNRotarMenosUno = New System.Windows.Forms.Button()
        Me.BTNRotarMasUno = New System.Windows.Forms.Button()
        Me.LBLRotacionTrampa = New System.Windows.Forms.Label()
        Me.LBLValorOpacidadTrampa = New System.Windows.Forms.Label()
        Me.LBLOpacidadTrampa = New System.Windows.Forms.Label()
        Me.HSBOpacidadTrampa = New System.Windows.Forms.HScrollBar()
        Me.LBLTamañoTrampa = New System.Windows.Forms.Label()
        Me.LBLValorTamañoTrampa = New System.Windows.Forms.Label()
        Me.HSBTamañoTrampa = New System.Windows.Forms.HScrollBar()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.LBLValorDesplazamientoYTrampaMultiple = New System.Windows.Forms.Label()
        Me.LBLDesplazamientoYTrampaMultipleDec = New System.Windows.Forms.Label()
        Me.LBLValorDesplazamientoXTrampaMultiple = New System.Windows.Forms.Label()
        Me.LBLDesplazamientoXTrampaMultipleDec = New System.Windows.Forms.Label()
        Me.BTNEditar = New System.Windows.Forms.Button()
        Me.CHKVerTrampaActual = New System.Windows.Forms.CheckBox()
        Me.PBVistaPreviaTrampaMultiple = New System.Windows.Forms.PictureBox()
        Me.BTNAplicar = New System.Windows.Forms.Button()
        Me.BTNSubir = New System.Windows.Forms.Button()
        Me.BTNBajar = New System.Windows.Forms.Button()
        Me.BTNEliminar = New System.Windows.Forms.Button()
        Me.LVTrampaMultiple = New System.Windows.Forms.ListView()
        Me.CHIdentificador = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTipo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHTamaño = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHRotacion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHOpacidad = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CHDesplazamiento = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ILMiniaturasTrampas = New System.Windows.Forms.ImageList(Me.components)
        Me.PBordeVistaPreviaTrampaMultiple = New System.Windows.Forms.Panel()
        Me.LBLTamañoTrampaMultipleDec = New System.Windows.Forms.Label()
        Me.TemporizadorTrampa = New System.Windows.Forms.Timer(Me.components)
        Me.LBLControlDecimal = New System.Windows.Forms.Label()
        Me.CHKDecimal = New System.Windows.Forms.CheckBox()
        Me.GBDecimal = New System.Windows.Forms.GroupBox()
        Me.BTNResetearValores = New System.Windows.Forms.Button()
        Me.TBDecimal = New System.Windows.Forms.TrackBar()
        Me.LBLDecimal = New System.Windows.Forms.Label()
        Me.TemporizadorMovimientoClick = New System.Windows.Forms.Timer(Me.components)
        Me.TemporizadorRotacionClick = New System.Windows.Forms.Timer(Me.components)
        Me.TemporizadorMuestraInformacion = New System.Windows.Forms.Timer(Me.components)
        Me.GBMulticapa.SuspendLayout()
        CType(Me.PBVistaPreviaTrampaMultiple, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBDecimal.SuspendLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBMulticapa
        '
        Me.GBMulticapa.Controls.Add(Me.LBLRotacionTrampaMultipleDec)
        Me.GBMulticapa.Controls.Add(Me.BTNRotarMasDiez)
        Me.GBMulticapa.Controls.Add(Me.BTNRotarMenosDiez)
        Me.GBMulticapa.Controls.Add(Me.LBLIncrementoRotacion)
        Me.GBMulticapa.Controls.Add(Me.BTNRotarMenosUno)
        Me.GBMulticapa.Controls.Add(Me.BTNRotarMasUno)
        Me.GBMulticapa.Controls.Add(Me.LBLRotacionTrampa)
        Me.GBMulticapa.Controls.Add(Me.LBLValorOpacidadTrampa)
        Me.GBMulticapa.Controls.Add(Me.LBLOpacidadTrampa)
        Me.GBMulticapa.Controls.Add(Me.HSBOpacidadTrampa)
        Me.GBMulticapa.Controls.Add(Me.LBLTamañoTrampa)
        Me.GBMulticapa.Controls.Add(Me.LBLValorTamañoTrampa)
        Me.GBMulticapa.Controls.Add(Me.HSBTamañoTrampa)
        Me.GBMulticapa.Controls.Add(Me.PInfo)
        Me.GBMulticapa.Controls.Add(Me.LBLValorDesplazamientoYTrampaMultiple)
        Me.GBMulticapa.Controls.Add(Me.LBLDesplazamientoYTrampaMultipleDec)
        Me.GBMulticapa.Controls.Add(Me.LBLValorDesplazamientoXTrampaMultiple)
        Me.GBMulticapa.Controls.Add(Me.LBLDesplazamientoXTrampaMultipleDec)
        Me.GBMulticapa.Controls.Add(Me.BTNEditar)
        Me.GBMulticapa.Controls.Add(Me.CHKVerTrampaActual)
        Me.GBMulticapa.Controls.Add(Me.PBVistaPreviaTrampaMultiple)
        Me.GBMulticapa.Controls.Add(Me.BTNAplicar)
        Me.GBMulticapa.Controls.Add(Me.BTNSubir)
        Me.GBMulticapa.Controls.Add(Me.BTNBajar)
        Me.GBMulticapa.Controls.Add(Me.BTNEliminar)
        Me.GBMulticapa.Controls.Add(Me.LVTrampaMultiple)
        Me.GBMulticapa.Controls.Add(Me.PBordeVistaPreviaTrampaMultiple)
        Me.GBMulticapa.Controls.Add(Me.LBLTamañoTrampaMultipleDec)
        resources.ApplyResources(Me.GBMulticapa, "GBMulticapa")
        Me.GBMulticapa.Name = "GBMulticapa"
        Me.GBMulticapa.TabStop = False
        '
        'LBLRotacionTrampaMultipleDec
        '
        resources.ApplyResources(Me.LBLRotacionTrampaMultipleDec, "LBLRotacionTrampaMultipleDec")
        Me.LBLRotacionTrampaMultipleDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLRotacionTrampaMultipleDec.Name = "LBLRotacionTrampaMultipleDec"
        '
        'BTNRotarMasDiez
        '
        resources.ApplyResources(Me.BTNRotarMasDiez, "BTNRotarMasDiez")
        Me.BTNRotarMasDiez.Name = "BTNRotarMasDiez"
        Me.BTNRotarMasDiez.UseVisualStyleBackColor = True
        '
        'BTNRotarMenosDiez
        '
        resources.ApplyResources(Me.BTNRotarMenosDiez, "BTNRotarMenosDiez")
        Me.BTNRotarMenosDiez.Name = "BTNRotarMenosDiez"
        Me.BTNRotarMenosDiez.UseVisualStyleBackColor = True
        '
        'LBLIncrementoRotacion
        '
        resources.ApplyResources(Me.LBLIncrementoRotacion, "LBLIncrementoRotacion")
        Me.LBLIncrementoRotacion.Name = "LBLIncrementoRotacion"
        '
        'BTNRotarMenosUno
        '
        resources.ApplyResources(Me.BTNRotarMenosUno, "BTNRotarMenosUno")
        Me.BTNRotarMenosUno.Name = "BTNRotarMenosUno"
        Me.BTNRotarMenosUno.UseVisualStyleBackColor = True
        '
        'BTNRotarMasUno
        '
        resources.ApplyResources(Me.BTNRotarMasUno, "BTNRotarMasUno")
        Me.BTNRotarMasUno.Name = "BTNRotarMasUno"
        Me.BTNRotarMasUno.UseVisualStyleBackColor = True
        '
        'LBLRotacionTrampa
        '
        resources.ApplyResources(Me.LBLRotacionTrampa, "LBLRotacionTrampa")
        Me.LBLRotacionTrampa.Name = "LBLRotacionTrampa"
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
        '
        'LBLTamañoTrampa
        '
        resources.ApplyResources(Me.LBLTamañoTrampa, "LBLTamañoTrampa")
        Me.LBLTamañoTrampa.Name = "LBLTamañoTrampa"
        '
        'LBLValorTamañoTrampa
        '
        resources.ApplyResources(Me.LBLValorTamañoTrampa, "LBLValorTamañoTrampa")
        Me.LBLValorTamañoTrampa.Name = "LBLValorTamañoTrampa"
        '
        'HSBTamañoTrampa
        '
        resources.ApplyResources(Me.HSBTamañoTrampa, "HSBTamañoTrampa")
        Me.HSBTamañoTrampa.Maximum = 2000000
        Me.HSBTamañoTrampa.Minimum = 1
        Me.HSBTamañoTrampa.Name = "HSBTamañoTrampa"
        Me.HSBTamañoTrampa.Value = 1
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'LBLValorDesplazamientoYTrampaMultiple
        '
        resources.ApplyResources(Me.LBLValorDesplazamientoYTrampaMultiple, "LBLValorDesplazamientoYTrampaMultiple")
        Me.LBLValorDesplazamientoYTrampaMultiple.Name = "LBLValorDesplazamientoYTrampaMultiple"
        '
        'LBLDesplazamientoYTrampaMultipleDec
        '
        resources.ApplyResources(Me.LBLDesplazamientoYTrampaMultipleDec, "LBLDesplazamientoYTrampaMultipleDec")
        Me.LBLDesplazamientoYTrampaMultipleDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLDesplazamientoYTrampaMultipleDec.Name = "LBLDesplazamientoYTrampaMultipleDec"
        '
        'LBLValorDesplazamientoXTrampaMultiple
        '
        resources.ApplyResources(Me.LBLValorDesplazamientoXTrampaMultiple, "LBLValorDesplazamientoXTrampaMultiple")
        Me.LBLValorDesplazamientoXTrampaMultiple.Name = "LBLValorDesplazamientoXTrampaMultiple"
        '
        'LBLDesplazamientoXTrampaMultipleDec
        '
        resources.ApplyResources(Me.LBLDesplazamientoXTrampaMultipleDec, "LBLDesplazamientoXTrampaMultipleDec")
        Me.LBLDesplazamientoXTrampaMultipleDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLDesplazamientoXTrampaMultipleDec.Name = "LBLDesplazamientoXTrampaMultipleDec"
        '
        'BTNEditar
        '
        resources.ApplyResources(Me.BTNEditar, "BTNEditar")
        Me.BTNEditar.Name = "BTNEditar"
        Me.BTNEditar.UseVisualStyleBackColor = True
        '
        'CHKVerTrampaActual
        '
        resources.ApplyResources(Me.CHKVerTrampaActual, "CHKVerTrampaActual")
        Me.CHKVerTrampaActual.Checked = True
        Me.CHKVerTrampaActual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerTrampaActual.Name = "CHKVerTrampaActual"
        Me.CHKVerTrampaActual.UseVisualStyleBackColor = True
        '
        'PBVistaPreviaTrampaMultiple
        '
        Me.PBVistaPreviaTrampaMultiple.BackColor = System.Drawing.Color.Black
        Me.PBVistaPreviaTrampaMultiple.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBVistaPreviaTrampaMultiple, "PBVistaPreviaTrampaMultiple")
        Me.PBVistaPreviaTrampaMultiple.Name = "PBVistaPreviaTrampaMultiple"
        Me.PBVistaPreviaTrampaMultiple.TabStop = False
        '
        'BTNAplicar
        '
        resources.ApplyResources(Me.BTNAplicar, "BTNAplicar")
        Me.BTNAplicar.Name = "BTNAplicar"
        Me.BTNAplicar.UseVisualStyleBackColor = True
        '
        'BTNSubir
        '
        resources.ApplyResources(Me.BTNSubir, "BTNSubir")
        Me.BTNSubir.Name = "BTNSubir"
        Me.BTNSubir.UseVisualStyleBackColor = True
        '
        'BTNBajar
        '
        resources.ApplyResources(Me.BTNBajar, "BTNBajar")
        Me.BTNBajar.Name = "BTNBajar"
        Me.BTNBajar.UseVisualStyleBackColor = True
        '
        'BTNEliminar
        '
        resources.ApplyResources(Me.BTNEliminar, "BTNEliminar")
        Me.BTNEliminar.Name = "BTNEliminar"
        Me.BTNEliminar.UseVisualStyleBackColor = True
        '
        'LVTrampaMultiple
        '
        Me.LVTrampaMultiple.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHIdentificador, Me.CHTipo, Me.CHTamaño, Me.CHRotacion, Me.CHOpacidad, Me.CHDesplazamiento})
        Me.LVTrampaMultiple.FullRowSelect = True
        Me.LVTrampaMultiple.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVTrampaMultiple.HideSelection = False
        resources.ApplyResources(Me.LVTrampaMultiple, "LVTrampaMultiple")
        Me.LVTrampaMultiple.MultiSelect = False
        Me.LVTrampaMultiple.Name = "LVTrampaMultiple"
        Me.LVTrampaMultiple.SmallImageList = Me.ILMiniaturasTrampas
        Me.LVTrampaMultiple.UseCompatibleStateImageBehavior = False
        Me.LVTrampaMultiple.View = System.Windows.Forms.View.Details
        '
        'CHIdentificador
        '
        resources.ApplyResources(Me.CHIdentificador, "CHIdentificador")
        '
        'CHTipo
        '
        resources.ApplyResources(Me.CHTipo, "CHTipo")
        '
        'CHTamaño
        '
        resources.ApplyResources(Me.CHTamaño, "CHTamaño")
        '
        'CHRotacion
        '
        resources.ApplyResources(Me.CHRotacion, "CHRotacion")
        '
        'CHOpacidad
        '
        resources.ApplyResources(Me.CHOpacidad, "CHOpacidad")
        '
        'CHDesplazamiento
        '
        resources.ApplyResources(Me.CHDesplazamiento, "CHDesplazamiento")
        '
        'ILMiniaturasTrampas
        '
        Me.ILMiniaturasTrampas.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ILMiniaturasTrampas, "ILMiniaturasTrampas")
        Me.ILMiniaturasTrampas.TransparentColor = System.Drawing.Color.Transparent
        '
        'PBordeVistaPreviaTrampaMultiple
        '
        Me.PBordeVistaPreviaTrampaMultiple.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.PBordeVistaPreviaTrampaMultiple.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PBordeVistaPreviaTrampaMultiple, "PBordeVistaPreviaTrampaMultiple")
        Me.PBordeVistaPreviaTrampaMultiple.Name = "PBordeVistaPreviaTrampaMultiple"
        '
        'LBLTamañoTrampaMultipleDec
        '
        resources.ApplyResources(Me.LBLTamañoTrampaMultipleDec, "LBLTamañoTrampaMultipleDec")
        Me.LBLTamañoTrampaMultipleDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLTamañoTrampaMultipleDec.Name = "LBLTamañoTrampaMultipleDec"
        '
        'TemporizadorTrampa
        '
        Me.TemporizadorTrampa.Interval = 300
        '
        'LBLControlDecimal
        '
        resources.ApplyResources(Me.LBLControlDecimal, "LBLControlDecimal")
        Me.LBLControlDecimal.Name = "LBLControlDecimal"
        '
        'CHKDecimal
        '
        resources.ApplyResources(Me.CHKDecimal, "CHKDecimal")
        Me.CHKDecimal.Checked = True
        Me.CHKDecimal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKDecimal.Name = "CHKDecimal"
        Me.CHKDecimal.UseVisualStyleBackColor = True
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
        Me.TBDecimal.Value = 3
        '
        'LBLDecimal
        '
        resources.ApplyResources(Me.LBLDecimal, "LBLDecimal")
        Me.LBLDecimal.Name = "LBLDecimal"
        '
        'TemporizadorMovimientoClick
        '
        Me.TemporizadorMovimientoClick.Interval = 500
        Me.TemporizadorMovimientoClick.Tag = ""
        '
        'TemporizadorRotacionClick
        '
        Me.TemporizadorRotacionClick.Interval = 500
        Me.TemporizadorRotacionClick.Tag = ""
        '
        'TemporizadorMuestraInformacion
        '
        Me.TemporizadorMuestraInformacion.Interval = 300
        '
        'FRMTrampa
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LBLControlDecimal)
        Me.Controls.Add(Me.CHKDecimal)
        Me.Controls.Add(Me.GBDecimal)
        Me.Controls.Add(Me.GBMulticapa)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMTrampa"
        Me.GBMulticapa.ResumeLayout(False)
        Me.GBMulticapa.PerformLayout()
        CType(Me.PBVistaPreviaTrampaMultiple, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBDecimal.ResumeLayout(False)
        Me.GBDecimal.PerformLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GBMulticapa As System.Windows.Forms.GroupBox
    Friend WithEvents BTNSubir As System.Windows.Forms.Button
    Friend WithEvents BTNBajar As System.Windows.Forms.Button
    Friend WithEvents BTNEliminar As System.Windows.Forms.Button
    Friend WithEvents LVTrampaMultiple As System.Windows.Forms.ListView
    Friend WithEvents CHIdentificador As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHTipo As System.Windows.Forms.ColumnHeader
    Friend WithEvents BTNAplicar As System.Windows.Forms.Button
    Friend WithEvents ILMiniaturasTrampas As System.Windows.Forms.ImageList
    Friend WithEvents CHTamaño As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHOpacidad As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHDesplazamiento As System.Windows.Forms.ColumnHeader
    Friend WithEvents PBVistaPreviaTrampaMultiple As System.Windows.Forms.PictureBox
    Friend WithEvents CHKVerTrampaActual As System.Windows.Forms.CheckBox
    Friend WithEvents BTNEditar As System.Windows.Forms.Button
    Friend WithEvents TemporizadorTrampa As System.Windows.Forms.Timer
    Friend WithEvents PBordeVistaPreviaTrampaMultiple As System.Windows.Forms.Panel
    Friend WithEvents LBLControlDecimal As System.Windows.Forms.Label
    Friend WithEvents CHKDecimal As System.Windows.Forms.CheckBox
    Friend WithEvents GBDecimal As System.Windows.Forms.GroupBox
    Friend WithEvents TBDecimal As System.Windows.Forms.TrackBar
    Friend WithEvents LBLDecimal As System.Windows.Forms.Label
    Friend WithEvents LBLValorDesplazamientoYTrampaMultiple As System.Windows.Forms.Label
    Friend WithEvents LBLDesplazamientoYTrampaMultipleDec As System.Windows.Forms.Label
    Friend WithEvents LBLValorDesplazamientoXTrampaMultiple As System.Windows.Forms.Label
    Friend WithEvents LBLDesplazamientoXTrampaMultipleDec As System.Windows.Forms.Label
    Friend WithEvents BTNResetearValores As System.Windows.Forms.Button
    Friend WithEvents PInfo As System.Windows.Forms.Panel
    Friend WithEvents TemporizadorMovimientoClick As System.Windows.Forms.Timer
    Friend WithEvents CHRotacion As System.Windows.Forms.ColumnHeader
    Friend WithEvents HSBTamañoTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLValorTamañoTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLTamañoTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLRotacionTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLValorOpacidadTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLOpacidadTrampa As System.Windows.Forms.Label
    Friend WithEvents HSBOpacidadTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents BTNRotarMasUno As System.Windows.Forms.Button
    Friend WithEvents BTNRotarMenosUno As System.Windows.Forms.Button
    Friend WithEvents LBLIncrementoRotacion As System.Windows.Forms.Label
    Friend WithEvents TemporizadorRotacionClick As System.Windows.Forms.Timer
    Friend WithEvents LBLTamañoTrampaMultipleDec As System.Windows.Forms.Label
    Friend WithEvents BTNRotarMenosDiez As System.Windows.Forms.Button
    Friend WithEvents BTNRotarMasDiez As System.Windows.Forms.Button
    Friend WithEvents LBLRotacionTrampaMultipleDec As System.Windows.Forms.Label
    Friend WithEvents TemporizadorMuestraInformacion As System.Windows.Forms.Timer

End Class
