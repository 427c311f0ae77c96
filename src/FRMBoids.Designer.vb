<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMBoids
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMBoids))
        Me.BTNRestablecer = New System.Windows.Forms.Button()
        Me.GBTurbulencia = New System.Windows.Forms.GroupBox()
        Me.RBTurbulenciaFuerte = New System.Windows.Forms.RadioButton()
        Me.RBTurbulenciaSuave = New System.Windows.Forms.RadioButton()
        Me.CHKMostrarTurbulencia = New System.Windows.Forms.CheckBox()
        Me.CHKTurbulencia = New System.Windows.Forms.CheckBox()
        Me.GBPresas = New System.Windows.Forms.GroupBox()
        Me.LBLAlcanceVision = New System.Windows.Forms.Label()
        Me.HSBAlcanceVision = New System.Windows.Forms.HScrollBar()
        Me.LBLAnguloVision = New System.Windows.Forms.Label()
        Me.HSBAnguloVision = New System.Windows.Forms.HScrollBar()
        Me.BTNEliminar = New System.Windows.Forms.Button()
        Me.BTNAñadir = New System.Windows.Forms.Button()
        Me.GBDepredadores = New System.Windows.Forms.GroupBox()
        Me.LBLAlcanceVisionDepredador = New System.Windows.Forms.Label()
        Me.HSBAlcanceVisionDepredador = New System.Windows.Forms.HScrollBar()
        Me.LBLAnguloVisionDepredador = New System.Windows.Forms.Label()
        Me.HSBAnguloVisionDepredador = New System.Windows.Forms.HScrollBar()
        Me.BTNEliminarDepredador = New System.Windows.Forms.Button()
        Me.BTNAñadirDepredador = New System.Windows.Forms.Button()
        Me.CHKIniciarAtaque = New System.Windows.Forms.CheckBox()
        Me.GBCursor = New System.Windows.Forms.GroupBox()
        Me.LBLRadioPuntero = New System.Windows.Forms.Label()
        Me.TBRadioPuntero = New System.Windows.Forms.TrackBar()
        Me.RBDesactivado = New System.Windows.Forms.RadioButton()
        Me.RBObstaculo = New System.Windows.Forms.RadioButton()
        Me.RBInteres = New System.Windows.Forms.RadioButton()
        Me.RBPanico = New System.Windows.Forms.RadioButton()
        Me.GBArea = New System.Windows.Forms.GroupBox()
        Me.BTNLimpiar = New System.Windows.Forms.Button()
        Me.CHKActivarLimites = New System.Windows.Forms.CheckBox()
        Me.CHKMostrarLimites = New System.Windows.Forms.CheckBox()
        Me.GBReglas = New System.Windows.Forms.GroupBox()
        Me.CHKReglaEspecial = New System.Windows.Forms.CheckBox()
        Me.CHKCohesion = New System.Windows.Forms.CheckBox()
        Me.CHKAlineacion = New System.Windows.Forms.CheckBox()
        Me.CHKSeparacion = New System.Windows.Forms.CheckBox()
        Me.GBSimulacion = New System.Windows.Forms.GroupBox()
        Me.RBTierra = New System.Windows.Forms.RadioButton()
        Me.PBoid = New System.Windows.Forms.Panel()
        Me.RBAgua = New System.Windows.Forms.RadioButton()
        Me.RBAire = New System.Windows.Forms.RadioButton()
        Me.RBMaquina = New System.Windows.Forms.RadioButton()
        Me.BTNIniciar = New System.Windows.Forms.Button()
        Me.PBLienzo = New System.Windows.Forms.PictureBox()
        Me.GBGeneral = New System.Windows.Forms.GroupBox()
        Me.LBLVelocidadVal = New System.Windows.Forms.Label()
        Me.LBLVelocidad = New System.Windows.Forms.Label()
        Me.TBVelocidad = New System.Windows.Forms.TrackBar()
        Me.LBLTamañoBoid = New System.Windows.Forms.Label()
        Me.TBTamañoBoid = New System.Windows.Forms.TrackBar()
        Me.GBTurbulencia.SuspendLayout()
        Me.GBPresas.SuspendLayout()
        Me.GBDepredadores.SuspendLayout()
        Me.GBCursor.SuspendLayout()
        CType(Me.TBRadioPuntero, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBArea.SuspendLayout()
        Me.GBReglas.SuspendLayout()
        Me.GBSimulacion.SuspendLayout()
        CType(Me.PBLienzo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBGeneral.SuspendLayout()
        CType(Me.TBVelocidad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBTamañoBoid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNRestablecer
        '
        resources.ApplyResources(Me.BTNRestablecer, "BTNRestablecer")
        Me.BTNRestablecer.Name = "BTNRestablecer"
        Me.BTNRestablecer.UseVisualStyleBackColor = True
        '
        'GBTurbulencia
        '
        resources.ApplyResources(Me.GBTurbulencia, "GBTurbulencia")
        Me.GBTurbulencia.Controls.Add(Me.RBTurbulenciaFuerte)
        Me.GBTurbulencia.Controls.Add(Me.RBTurbulenciaSuave)
        Me.GBTurbulencia.Controls.Add(Me.CHKMostrarTurbulencia)
        Me.GBTurbulencia.Controls.Add(Me.CHKTurbulencia)
        Me.GBTurbulencia.Name = "GBTurbulencia"
        Me.GBTurbulencia.TabStop = False
        '
        'RBTurbulenciaFuerte
        '
        resources.ApplyResources(Me.RBTurbulenciaFuerte, "RBTurbulenciaFuerte")
        Me.RBTurbulenciaFuerte.Name = "RBTurbulenciaFuerte"
        Me.RBTurbulenciaFuerte.UseVisualStyleBackColor = True
        '
        'RBTurbulenciaSuave
        '
        resources.ApplyResources(Me.RBTurbulenciaSuave, "RBTurbulenciaSuave")
        Me.RBTurbulenciaSuave.Checked = True
        Me.RBTurbulenciaSuave.Name = "RBTurbulenciaSuave"
        Me.RBTurbulenciaSuave.TabStop = True
        Me.RBTurbulenciaSuave.UseVisualStyleBackColor = True
        '
        'CHKMostrarTurbulencia
        '
        resources.ApplyResources(Me.CHKMostrarTurbulencia, "CHKMostrarTurbulencia")
        Me.CHKMostrarTurbulencia.Checked = True
        Me.CHKMostrarTurbulencia.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKMostrarTurbulencia.Name = "CHKMostrarTurbulencia"
        Me.CHKMostrarTurbulencia.UseVisualStyleBackColor = True
        '
        'CHKTurbulencia
        '
        resources.ApplyResources(Me.CHKTurbulencia, "CHKTurbulencia")
        Me.CHKTurbulencia.Name = "CHKTurbulencia"
        Me.CHKTurbulencia.UseVisualStyleBackColor = True
        '
        'GBPresas
        '
        resources.ApplyResources(Me.GBPresas, "GBPresas")
        Me.GBPresas.Controls.Add(Me.LBLAlcanceVision)
        Me.GBPresas.Controls.Add(Me.HSBAlcanceVision)
        Me.GBPresas.Controls.Add(Me.LBLAnguloVision)
        Me.GBPresas.Controls.Add(Me.HSBAnguloVision)
        Me.GBPresas.Controls.Add(Me.BTNEliminar)
        Me.GBPresas.Controls.Add(Me.BTNAñadir)
        Me.GBPresas.Name = "GBPresas"
        Me.GBPresas.TabStop = False
        '
        'LBLAlcanceVision
        '
        resources.ApplyResources(Me.LBLAlcanceVision, "LBLAlcanceVision")
        Me.LBLAlcanceVision.Name = "LBLAlcanceVision"
        '
        'HSBAlcanceVision
        '
        resources.ApplyResources(Me.HSBAlcanceVision, "HSBAlcanceVision")
        Me.HSBAlcanceVision.LargeChange = 1
        Me.HSBAlcanceVision.Maximum = 256
        Me.HSBAlcanceVision.Minimum = 20
        Me.HSBAlcanceVision.Name = "HSBAlcanceVision"
        Me.HSBAlcanceVision.Value = 100
        '
        'LBLAnguloVision
        '
        resources.ApplyResources(Me.LBLAnguloVision, "LBLAnguloVision")
        Me.LBLAnguloVision.Name = "LBLAnguloVision"
        '
        'HSBAnguloVision
        '
        resources.ApplyResources(Me.HSBAnguloVision, "HSBAnguloVision")
        Me.HSBAnguloVision.LargeChange = 1
        Me.HSBAnguloVision.Maximum = 12
        Me.HSBAnguloVision.Name = "HSBAnguloVision"
        Me.HSBAnguloVision.Value = 9
        '
        'BTNEliminar
        '
        resources.ApplyResources(Me.BTNEliminar, "BTNEliminar")
        Me.BTNEliminar.Name = "BTNEliminar"
        Me.BTNEliminar.UseVisualStyleBackColor = True
        '
        'BTNAñadir
        '
        resources.ApplyResources(Me.BTNAñadir, "BTNAñadir")
        Me.BTNAñadir.Name = "BTNAñadir"
        Me.BTNAñadir.UseVisualStyleBackColor = True
        '
        'GBDepredadores
        '
        resources.ApplyResources(Me.GBDepredadores, "GBDepredadores")
        Me.GBDepredadores.Controls.Add(Me.LBLAlcanceVisionDepredador)
        Me.GBDepredadores.Controls.Add(Me.HSBAlcanceVisionDepredador)
        Me.GBDepredadores.Controls.Add(Me.LBLAnguloVisionDepredador)
        Me.GBDepredadores.Controls.Add(Me.HSBAnguloVisionDepredador)
        Me.GBDepredadores.Controls.Add(Me.BTNEliminarDepredador)
        Me.GBDepredadores.Controls.Add(Me.BTNAñadirDepredador)
        Me.GBDepredadores.Controls.Add(Me.CHKIniciarAtaque)
        Me.GBDepredadores.Name = "GBDepredadores"
        Me.GBDepredadores.TabStop = False
        '
        'LBLAlcanceVisionDepredador
        '
        resources.ApplyResources(Me.LBLAlcanceVisionDepredador, "LBLAlcanceVisionDepredador")
        Me.LBLAlcanceVisionDepredador.Name = "LBLAlcanceVisionDepredador"
        '
        'HSBAlcanceVisionDepredador
        '
        resources.ApplyResources(Me.HSBAlcanceVisionDepredador, "HSBAlcanceVisionDepredador")
        Me.HSBAlcanceVisionDepredador.LargeChange = 1
        Me.HSBAlcanceVisionDepredador.Maximum = 256
        Me.HSBAlcanceVisionDepredador.Minimum = 20
        Me.HSBAlcanceVisionDepredador.Name = "HSBAlcanceVisionDepredador"
        Me.HSBAlcanceVisionDepredador.Value = 150
        '
        'LBLAnguloVisionDepredador
        '
        resources.ApplyResources(Me.LBLAnguloVisionDepredador, "LBLAnguloVisionDepredador")
        Me.LBLAnguloVisionDepredador.Name = "LBLAnguloVisionDepredador"
        '
        'HSBAnguloVisionDepredador
        '
        resources.ApplyResources(Me.HSBAnguloVisionDepredador, "HSBAnguloVisionDepredador")
        Me.HSBAnguloVisionDepredador.LargeChange = 1
        Me.HSBAnguloVisionDepredador.Maximum = 12
        Me.HSBAnguloVisionDepredador.Name = "HSBAnguloVisionDepredador"
        Me.HSBAnguloVisionDepredador.Value = 6
        '
        'BTNEliminarDepredador
        '
        resources.ApplyResources(Me.BTNEliminarDepredador, "BTNEliminarDepredador")
        Me.BTNEliminarDepredador.Name = "BTNEliminarDepredador"
        Me.BTNEliminarDepredador.UseVisualStyleBackColor = True
        '
        'BTNAñadirDepredador
        '
        resources.ApplyResources(Me.BTNAñadirDepredador, "BTNAñadirDepredador")
        Me.BTNAñadirDepredador.Name = "BTNAñadirDepredador"
        Me.BTNAñadirDepredador.UseVisualStyleBackColor = True
        '
        'CHKIniciarAtaque
        '
        resources.ApplyResources(Me.CHKIniciarAtaque, "CHKIniciarAtaque")
        Me.CHKIniciarAtaque.Name = "CHKIniciarAtaque"
        Me.CHKIniciarAtaque.UseVisualStyleBackColor = True
        '
        'GBCursor
        '
        resources.ApplyResources(Me.GBCursor, "GBCursor")
        Me.GBCursor.Controls.Add(Me.LBLRadioPuntero)
        Me.GBCursor.Controls.Add(Me.TBRadioPuntero)
        Me.GBCursor.Controls.Add(Me.RBDesactivado)
        Me.GBCursor.Controls.Add(Me.RBObstaculo)
        Me.GBCursor.Controls.Add(Me.RBInteres)
        Me.GBCursor.Controls.Add(Me.RBPanico)
        Me.GBCursor.Name = "GBCursor"
        Me.GBCursor.TabStop = False
        '
        'LBLRadioPuntero
        '
        resources.ApplyResources(Me.LBLRadioPuntero, "LBLRadioPuntero")
        Me.LBLRadioPuntero.Name = "LBLRadioPuntero"
        '
        'TBRadioPuntero
        '
        resources.ApplyResources(Me.TBRadioPuntero, "TBRadioPuntero")
        Me.TBRadioPuntero.LargeChange = 1
        Me.TBRadioPuntero.Maximum = 5
        Me.TBRadioPuntero.Minimum = 1
        Me.TBRadioPuntero.Name = "TBRadioPuntero"
        Me.TBRadioPuntero.Value = 2
        '
        'RBDesactivado
        '
        resources.ApplyResources(Me.RBDesactivado, "RBDesactivado")
        Me.RBDesactivado.Checked = True
        Me.RBDesactivado.Name = "RBDesactivado"
        Me.RBDesactivado.TabStop = True
        Me.RBDesactivado.UseVisualStyleBackColor = True
        '
        'RBObstaculo
        '
        resources.ApplyResources(Me.RBObstaculo, "RBObstaculo")
        Me.RBObstaculo.Name = "RBObstaculo"
        Me.RBObstaculo.UseVisualStyleBackColor = True
        '
        'RBInteres
        '
        resources.ApplyResources(Me.RBInteres, "RBInteres")
        Me.RBInteres.Name = "RBInteres"
        Me.RBInteres.UseVisualStyleBackColor = True
        '
        'RBPanico
        '
        resources.ApplyResources(Me.RBPanico, "RBPanico")
        Me.RBPanico.Name = "RBPanico"
        Me.RBPanico.UseVisualStyleBackColor = True
        '
        'GBArea
        '
        resources.ApplyResources(Me.GBArea, "GBArea")
        Me.GBArea.Controls.Add(Me.BTNLimpiar)
        Me.GBArea.Controls.Add(Me.CHKActivarLimites)
        Me.GBArea.Controls.Add(Me.CHKMostrarLimites)
        Me.GBArea.Name = "GBArea"
        Me.GBArea.TabStop = False
        '
        'BTNLimpiar
        '
        resources.ApplyResources(Me.BTNLimpiar, "BTNLimpiar")
        Me.BTNLimpiar.Name = "BTNLimpiar"
        Me.BTNLimpiar.UseVisualStyleBackColor = True
        '
        'CHKActivarLimites
        '
        resources.ApplyResources(Me.CHKActivarLimites, "CHKActivarLimites")
        Me.CHKActivarLimites.Checked = True
        Me.CHKActivarLimites.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKActivarLimites.Name = "CHKActivarLimites"
        Me.CHKActivarLimites.UseVisualStyleBackColor = True
        '
        'CHKMostrarLimites
        '
        resources.ApplyResources(Me.CHKMostrarLimites, "CHKMostrarLimites")
        Me.CHKMostrarLimites.Name = "CHKMostrarLimites"
        Me.CHKMostrarLimites.UseVisualStyleBackColor = True
        '
        'GBReglas
        '
        resources.ApplyResources(Me.GBReglas, "GBReglas")
        Me.GBReglas.Controls.Add(Me.CHKReglaEspecial)
        Me.GBReglas.Controls.Add(Me.CHKCohesion)
        Me.GBReglas.Controls.Add(Me.CHKAlineacion)
        Me.GBReglas.Controls.Add(Me.CHKSeparacion)
        Me.GBReglas.Name = "GBReglas"
        Me.GBReglas.TabStop = False
        '
        'CHKReglaEspecial
        '
        resources.ApplyResources(Me.CHKReglaEspecial, "CHKReglaEspecial")
        Me.CHKReglaEspecial.Name = "CHKReglaEspecial"
        Me.CHKReglaEspecial.UseVisualStyleBackColor = True
        '
        'CHKCohesion
        '
        resources.ApplyResources(Me.CHKCohesion, "CHKCohesion")
        Me.CHKCohesion.Checked = True
        Me.CHKCohesion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKCohesion.Name = "CHKCohesion"
        Me.CHKCohesion.UseVisualStyleBackColor = True
        '
        'CHKAlineacion
        '
        resources.ApplyResources(Me.CHKAlineacion, "CHKAlineacion")
        Me.CHKAlineacion.Checked = True
        Me.CHKAlineacion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKAlineacion.Name = "CHKAlineacion"
        Me.CHKAlineacion.UseVisualStyleBackColor = True
        '
        'CHKSeparacion
        '
        resources.ApplyResources(Me.CHKSeparacion, "CHKSeparacion")
        Me.CHKSeparacion.Checked = True
        Me.CHKSeparacion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKSeparacion.Name = "CHKSeparacion"
        Me.CHKSeparacion.UseVisualStyleBackColor = True
        '
        'GBSimulacion
        '
        resources.ApplyResources(Me.GBSimulacion, "GBSimulacion")
        Me.GBSimulacion.Controls.Add(Me.RBTierra)
        Me.GBSimulacion.Controls.Add(Me.PBoid)
        Me.GBSimulacion.Controls.Add(Me.RBAgua)
        Me.GBSimulacion.Controls.Add(Me.RBAire)
        Me.GBSimulacion.Controls.Add(Me.RBMaquina)
        Me.GBSimulacion.Name = "GBSimulacion"
        Me.GBSimulacion.TabStop = False
        '
        'RBTierra
        '
        resources.ApplyResources(Me.RBTierra, "RBTierra")
        Me.RBTierra.Name = "RBTierra"
        Me.RBTierra.UseVisualStyleBackColor = True
        '
        'PBoid
        '
        resources.ApplyResources(Me.PBoid, "PBoid")
        Me.PBoid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBoid.Name = "PBoid"
        '
        'RBAgua
        '
        resources.ApplyResources(Me.RBAgua, "RBAgua")
        Me.RBAgua.Checked = True
        Me.RBAgua.Name = "RBAgua"
        Me.RBAgua.TabStop = True
        Me.RBAgua.UseVisualStyleBackColor = True
        '
        'RBAire
        '
        resources.ApplyResources(Me.RBAire, "RBAire")
        Me.RBAire.Name = "RBAire"
        Me.RBAire.UseVisualStyleBackColor = True
        '
        'RBMaquina
        '
        resources.ApplyResources(Me.RBMaquina, "RBMaquina")
        Me.RBMaquina.Name = "RBMaquina"
        Me.RBMaquina.TabStop = True
        Me.RBMaquina.UseVisualStyleBackColor = True
        '
        'BTNIniciar
        '
        resources.ApplyResources(Me.BTNIniciar, "BTNIniciar")
        Me.BTNIniciar.Name = "BTNIniciar"
        Me.BTNIniciar.UseVisualStyleBackColor = True
        '
        'PBLienzo
        '
        resources.ApplyResources(Me.PBLienzo, "PBLienzo")
        Me.PBLienzo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBLienzo.Name = "PBLienzo"
        Me.PBLienzo.TabStop = False
        '
        'GBGeneral
        '
        resources.ApplyResources(Me.GBGeneral, "GBGeneral")
        Me.GBGeneral.Controls.Add(Me.LBLVelocidadVal)
        Me.GBGeneral.Controls.Add(Me.LBLVelocidad)
        Me.GBGeneral.Controls.Add(Me.TBVelocidad)
        Me.GBGeneral.Controls.Add(Me.LBLTamañoBoid)
        Me.GBGeneral.Controls.Add(Me.TBTamañoBoid)
        Me.GBGeneral.Name = "GBGeneral"
        Me.GBGeneral.TabStop = False
        '
        'LBLVelocidadVal
        '
        resources.ApplyResources(Me.LBLVelocidadVal, "LBLVelocidadVal")
        Me.LBLVelocidadVal.Name = "LBLVelocidadVal"
        '
        'LBLVelocidad
        '
        resources.ApplyResources(Me.LBLVelocidad, "LBLVelocidad")
        Me.LBLVelocidad.Name = "LBLVelocidad"
        '
        'TBVelocidad
        '
        resources.ApplyResources(Me.TBVelocidad, "TBVelocidad")
        Me.TBVelocidad.LargeChange = 1
        Me.TBVelocidad.Maximum = 5
        Me.TBVelocidad.Minimum = -5
        Me.TBVelocidad.Name = "TBVelocidad"
        '
        'LBLTamañoBoid
        '
        resources.ApplyResources(Me.LBLTamañoBoid, "LBLTamañoBoid")
        Me.LBLTamañoBoid.Name = "LBLTamañoBoid"
        '
        'TBTamañoBoid
        '
        resources.ApplyResources(Me.TBTamañoBoid, "TBTamañoBoid")
        Me.TBTamañoBoid.LargeChange = 1
        Me.TBTamañoBoid.Maximum = 4
        Me.TBTamañoBoid.Minimum = 1
        Me.TBTamañoBoid.Name = "TBTamañoBoid"
        Me.TBTamañoBoid.Value = 2
        '
        'FRMBoids
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GBGeneral)
        Me.Controls.Add(Me.GBSimulacion)
        Me.Controls.Add(Me.BTNRestablecer)
        Me.Controls.Add(Me.GBTurbulencia)
        Me.Controls.Add(Me.GBPresas)
        Me.Controls.Add(Me.GBDepredadores)
        Me.Controls.Add(Me.GBCursor)
        Me.Controls.Add(Me.GBArea)
        Me.Controls.Add(Me.GBReglas)
        Me.Controls.Add(Me.BTNIniciar)
        Me.Controls.Add(Me.PBLienzo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "FRMBoids"
        Me.ShowInTaskbar = False
        Me.GBTurbulencia.ResumeLayout(False)
        Me.GBTurbulencia.PerformLayout()
        Me.GBPresas.ResumeLayout(False)
        Me.GBPresas.PerformLayout()
        Me.GBDepredadores.ResumeLayout(False)
        Me.GBDepredadores.PerformLayout()
        Me.GBCursor.ResumeLayout(False)
        Me.GBCursor.PerformLayout()
        CType(Me.TBRadioPuntero, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBArea.ResumeLayout(False)
        Me.GBArea.PerformLayout()
        Me.GBReglas.ResumeLayout(False)
        Me.GBReglas.PerformLayout()
        Me.GBSimulacion.ResumeLayout(False)
        Me.GBSimulacion.PerformLayout()
        CType(Me.PBLienzo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBGeneral.ResumeLayout(False)
        Me.GBGeneral.PerformLayout()
        CType(Me.TBVelocidad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBTamañoBoid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNRestablecer As System.Windows.Forms.Button
    Friend WithEvents GBTurbulencia As System.Windows.Forms.GroupBox
    Friend WithEvents RBTurbulenciaFuerte As System.Windows.Forms.RadioButton
    Friend WithEvents RBTurbulenciaSuave As System.Windows.Forms.RadioButton
    Friend WithEvents CHKMostrarTurbulencia As System.Windows.Forms.CheckBox
    Friend WithEvents CHKTurbulencia As System.Windows.Forms.CheckBox
    Friend WithEvents GBPresas As System.Windows.Forms.GroupBox
    Friend WithEvents LBLAlcanceVision As System.Windows.Forms.Label
    Friend WithEvents HSBAlcanceVision As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLAnguloVision As System.Windows.Forms.Label
    Friend WithEvents HSBAnguloVision As System.Windows.Forms.HScrollBar
    Friend WithEvents BTNEliminar As System.Windows.Forms.Button
    Friend WithEvents BTNAñadir As System.Windows.Forms.Button
    Friend WithEvents GBDepredadores As System.Windows.Forms.GroupBox
    Friend WithEvents LBLAlcanceVisionDepredador As System.Windows.Forms.Label
    Friend WithEvents HSBAlcanceVisionDepredador As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLAnguloVisionDepredador As System.Windows.Forms.Label
    Friend WithEvents HSBAnguloVisionDepredador As System.Windows.Forms.HScrollBar
    Friend WithEvents BTNEliminarDepredador As System.Windows.Forms.Button
    Friend WithEvents BTNAñadirDepredador As System.Windows.Forms.Button
    Friend WithEvents CHKIniciarAtaque As System.Windows.Forms.CheckBox
    Friend WithEvents GBCursor As System.Windows.Forms.GroupBox
    Friend WithEvents LBLRadioPuntero As System.Windows.Forms.Label
    Friend WithEvents TBRadioPuntero As System.Windows.Forms.TrackBar
    Friend WithEvents RBDesactivado As System.Windows.Forms.RadioButton
    Friend WithEvents RBObstaculo As System.Windows.Forms.RadioButton
    Friend WithEvents RBInteres As System.Windows.Forms.RadioButton
    Friend WithEvents RBPanico As System.Windows.Forms.RadioButton
    Friend WithEvents GBArea As System.Windows.Forms.GroupBox
    Friend WithEvents CHKActivarLimites As System.Windows.Forms.CheckBox
    Friend WithEvents CHKMostrarLimites As System.Windows.Forms.CheckBox
    Friend WithEvents GBReglas As System.Windows.Forms.GroupBox
    Friend WithEvents CHKCohesion As System.Windows.Forms.CheckBox
    Friend WithEvents CHKAlineacion As System.Windows.Forms.CheckBox
    Friend WithEvents CHKSeparacion As System.Windows.Forms.CheckBox
    Friend WithEvents GBSimulacion As System.Windows.Forms.GroupBox
    Friend WithEvents PBoid As System.Windows.Forms.Panel
    Friend WithEvents RBAgua As System.Windows.Forms.RadioButton
    Friend WithEvents RBAire As System.Windows.Forms.RadioButton
    Friend WithEvents BTNIniciar As System.Windows.Forms.Button
    Friend WithEvents PBLienzo As System.Windows.Forms.PictureBox
    Friend WithEvents RBTierra As System.Windows.Forms.RadioButton
    Friend WithEvents GBGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents LBLVelocidad As System.Windows.Forms.Label
    Friend WithEvents TBVelocidad As System.Windows.Forms.TrackBar
    Friend WithEvents LBLVelocidadVal As System.Windows.Forms.Label
    Friend WithEvents LBLTamañoBoid As System.Windows.Forms.Label
    Friend WithEvents TBTamañoBoid As System.Windows.Forms.TrackBar
    Friend WithEvents RBMaquina As System.Windows.Forms.RadioButton
    Friend WithEvents CHKReglaEspecial As System.Windows.Forms.CheckBox
    Friend WithEvents BTNLimpiar As System.Windows.Forms.Button
End Class
