<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMInformacion
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMInformacion))
        Me.GBGeneral = New System.Windows.Forms.GroupBox()
        Me.LBLComentario = New System.Windows.Forms.Label()
        Me.TXTComentario = New System.Windows.Forms.TextBox()
        Me.LBLIdentificador = New System.Windows.Forms.Label()
        Me.TXTIdentificador = New System.Windows.Forms.TextBox()
        Me.LBLTipoFractal = New System.Windows.Forms.Label()
        Me.TXTTipoFractal = New System.Windows.Forms.TextBox()
        Me.TCInformacion = New System.Windows.Forms.TabControl()
        Me.TPCoordenadas = New System.Windows.Forms.TabPage()
        Me.GBCoordenadasPuntero = New System.Windows.Forms.GroupBox()
        Me.LBLCoordenadaYPuntero = New System.Windows.Forms.Label()
        Me.TXTCoordenadaYPuntero = New System.Windows.Forms.TextBox()
        Me.LBLCoordenadaXPuntero = New System.Windows.Forms.Label()
        Me.TXTCoordenadaXPuntero = New System.Windows.Forms.TextBox()
        Me.GBCoordenadasArea = New System.Windows.Forms.GroupBox()
        Me.LBLYMax = New System.Windows.Forms.Label()
        Me.TXTYMax = New System.Windows.Forms.TextBox()
        Me.LBLYMin = New System.Windows.Forms.Label()
        Me.TXTYMin = New System.Windows.Forms.TextBox()
        Me.LBLXMax = New System.Windows.Forms.Label()
        Me.TXTXMax = New System.Windows.Forms.TextBox()
        Me.LBLXMin = New System.Windows.Forms.Label()
        Me.TXTXMin = New System.Windows.Forms.TextBox()
        Me.GBCoordenadasPunto = New System.Windows.Forms.GroupBox()
        Me.LBLCoordenadaY = New System.Windows.Forms.Label()
        Me.TXTCoordenadaCentralY = New System.Windows.Forms.TextBox()
        Me.LBLCoordenadaX = New System.Windows.Forms.Label()
        Me.TXTCoordenadaCentralX = New System.Windows.Forms.TextBox()
        Me.TPDimensiones = New System.Windows.Forms.TabPage()
        Me.GBLimiteZoom = New System.Windows.Forms.GroupBox()
        Me.PFondo = New System.Windows.Forms.Panel()
        Me.PBLimiteZoom = New System.Windows.Forms.ProgressBar()
        Me.GBDimensionesArea = New System.Windows.Forms.GroupBox()
        Me.LBLComparacionAnchoArea = New System.Windows.Forms.Label()
        Me.TXTComparacionAnchoArea = New System.Windows.Forms.TextBox()
        Me.LBLAnchoArea = New System.Windows.Forms.Label()
        Me.TXTAnchoArea = New System.Windows.Forms.TextBox()
        Me.GBImagen = New System.Windows.Forms.GroupBox()
        Me.LBLTamañoImpresion = New System.Windows.Forms.Label()
        Me.TXTTamañoImpresion = New System.Windows.Forms.TextBox()
        Me.LBLDimensiones = New System.Windows.Forms.Label()
        Me.TXTDimensiones = New System.Windows.Forms.TextBox()
        Me.GBDimensionesConjunto = New System.Windows.Forms.GroupBox()
        Me.LBLComparacionAnchoConjunto = New System.Windows.Forms.Label()
        Me.TXTComparacionAnchoConjunto = New System.Windows.Forms.TextBox()
        Me.LBLAnchoConjunto = New System.Windows.Forms.Label()
        Me.TXTAnchoConjunto = New System.Windows.Forms.TextBox()
        Me.GBGeneral.SuspendLayout()
        Me.TCInformacion.SuspendLayout()
        Me.TPCoordenadas.SuspendLayout()
        Me.GBCoordenadasPuntero.SuspendLayout()
        Me.GBCoordenadasArea.SuspendLayout()
        Me.GBCoordenadasPunto.SuspendLayout()
        Me.TPDimensiones.SuspendLayout()
        Me.GBLimiteZoom.SuspendLayout()
        Me.PFondo.SuspendLayout()
        Me.GBDimensionesArea.SuspendLayout()
        Me.GBImagen.SuspendLayout()
        Me.GBDimensionesConjunto.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBGeneral
        '
        Me.GBGeneral.Controls.Add(Me.LBLComentario)
        Me.GBGeneral.Controls.Add(Me.TXTComentario)
        Me.GBGeneral.Controls.Add(Me.LBLIdentificador)
        Me.GBGeneral.Controls.Add(Me.TXTIdentificador)
        Me.GBGeneral.Controls.Add(Me.LBLTipoFractal)
        Me.GBGeneral.Controls.Add(Me.TXTTipoFractal)
        resources.ApplyResources(Me.GBGeneral, "GBGeneral")
        Me.GBGeneral.Name = "GBGeneral"
        Me.GBGeneral.TabStop = False
        '
        'LBLComentario
        '
        resources.ApplyResources(Me.LBLComentario, "LBLComentario")
        Me.LBLComentario.Name = "LBLComentario"
        '
        'TXTComentario
        '
        Me.TXTComentario.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTComentario, "TXTComentario")
        Me.TXTComentario.ForeColor = System.Drawing.Color.Gray
        Me.TXTComentario.Name = "TXTComentario"
        Me.TXTComentario.ReadOnly = True
        '
        'LBLIdentificador
        '
        resources.ApplyResources(Me.LBLIdentificador, "LBLIdentificador")
        Me.LBLIdentificador.Name = "LBLIdentificador"
        '
        'TXTIdentificador
        '
        Me.TXTIdentificador.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTIdentificador, "TXTIdentificador")
        Me.TXTIdentificador.ForeColor = System.Drawing.Color.Gray
        Me.TXTIdentificador.Name = "TXTIdentificador"
        Me.TXTIdentificador.ReadOnly = True
        '
        'LBLTipoFractal
        '
        resources.ApplyResources(Me.LBLTipoFractal, "LBLTipoFractal")
        Me.LBLTipoFractal.Name = "LBLTipoFractal"
        '
        'TXTTipoFractal
        '
        Me.TXTTipoFractal.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTTipoFractal, "TXTTipoFractal")
        Me.TXTTipoFractal.ForeColor = System.Drawing.Color.Gray
        Me.TXTTipoFractal.Name = "TXTTipoFractal"
        Me.TXTTipoFractal.ReadOnly = True
        '
        'TCInformacion
        '
        Me.TCInformacion.Controls.Add(Me.TPCoordenadas)
        Me.TCInformacion.Controls.Add(Me.TPDimensiones)
        resources.ApplyResources(Me.TCInformacion, "TCInformacion")
        Me.TCInformacion.Name = "TCInformacion"
        Me.TCInformacion.SelectedIndex = 0
        '
        'TPCoordenadas
        '
        Me.TPCoordenadas.Controls.Add(Me.GBCoordenadasPuntero)
        Me.TPCoordenadas.Controls.Add(Me.GBCoordenadasArea)
        Me.TPCoordenadas.Controls.Add(Me.GBCoordenadasPunto)
        resources.ApplyResources(Me.TPCoordenadas, "TPCoordenadas")
        Me.TPCoordenadas.Name = "TPCoordenadas"
        Me.TPCoordenadas.UseVisualStyleBackColor = True
        '
        'GBCoordenadasPuntero
        '
        Me.GBCoordenadasPuntero.Controls.Add(Me.LBLCoordenadaYPuntero)
        Me.GBCoordenadasPuntero.Controls.Add(Me.TXTCoordenadaYPuntero)
        Me.GBCoordenadasPuntero.Controls.Add(Me.LBLCoordenadaXPuntero)
        Me.GBCoordenadasPuntero.Controls.Add(Me.TXTCoordenadaXPuntero)
        resources.ApplyResources(Me.GBCoordenadasPuntero, "GBCoordenadasPuntero")
        Me.GBCoordenadasPuntero.Name = "GBCoordenadasPuntero"
        Me.GBCoordenadasPuntero.TabStop = False
        '
        'LBLCoordenadaYPuntero
        '
        resources.ApplyResources(Me.LBLCoordenadaYPuntero, "LBLCoordenadaYPuntero")
        Me.LBLCoordenadaYPuntero.Name = "LBLCoordenadaYPuntero"
        '
        'TXTCoordenadaYPuntero
        '
        Me.TXTCoordenadaYPuntero.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTCoordenadaYPuntero, "TXTCoordenadaYPuntero")
        Me.TXTCoordenadaYPuntero.ForeColor = System.Drawing.Color.Gray
        Me.TXTCoordenadaYPuntero.Name = "TXTCoordenadaYPuntero"
        Me.TXTCoordenadaYPuntero.ReadOnly = True
        '
        'LBLCoordenadaXPuntero
        '
        resources.ApplyResources(Me.LBLCoordenadaXPuntero, "LBLCoordenadaXPuntero")
        Me.LBLCoordenadaXPuntero.Name = "LBLCoordenadaXPuntero"
        '
        'TXTCoordenadaXPuntero
        '
        Me.TXTCoordenadaXPuntero.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTCoordenadaXPuntero, "TXTCoordenadaXPuntero")
        Me.TXTCoordenadaXPuntero.ForeColor = System.Drawing.Color.Gray
        Me.TXTCoordenadaXPuntero.Name = "TXTCoordenadaXPuntero"
        Me.TXTCoordenadaXPuntero.ReadOnly = True
        '
        'GBCoordenadasArea
        '
        Me.GBCoordenadasArea.Controls.Add(Me.LBLYMax)
        Me.GBCoordenadasArea.Controls.Add(Me.TXTYMax)
        Me.GBCoordenadasArea.Controls.Add(Me.LBLYMin)
        Me.GBCoordenadasArea.Controls.Add(Me.TXTYMin)
        Me.GBCoordenadasArea.Controls.Add(Me.LBLXMax)
        Me.GBCoordenadasArea.Controls.Add(Me.TXTXMax)
        Me.GBCoordenadasArea.Controls.Add(Me.LBLXMin)
        Me.GBCoordenadasArea.Controls.Add(Me.TXTXMin)
        resources.ApplyResources(Me.GBCoordenadasArea, "GBCoordenadasArea")
        Me.GBCoordenadasArea.Name = "GBCoordenadasArea"
        Me.GBCoordenadasArea.TabStop = False
        '
        'LBLYMax
        '
        resources.ApplyResources(Me.LBLYMax, "LBLYMax")
        Me.LBLYMax.Name = "LBLYMax"
        '
        'TXTYMax
        '
        Me.TXTYMax.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTYMax, "TXTYMax")
        Me.TXTYMax.ForeColor = System.Drawing.Color.Gray
        Me.TXTYMax.Name = "TXTYMax"
        Me.TXTYMax.ReadOnly = True
        '
        'LBLYMin
        '
        resources.ApplyResources(Me.LBLYMin, "LBLYMin")
        Me.LBLYMin.Name = "LBLYMin"
        '
        'TXTYMin
        '
        Me.TXTYMin.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTYMin, "TXTYMin")
        Me.TXTYMin.ForeColor = System.Drawing.Color.Gray
        Me.TXTYMin.Name = "TXTYMin"
        Me.TXTYMin.ReadOnly = True
        '
        'LBLXMax
        '
        resources.ApplyResources(Me.LBLXMax, "LBLXMax")
        Me.LBLXMax.Name = "LBLXMax"
        '
        'TXTXMax
        '
        Me.TXTXMax.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTXMax, "TXTXMax")
        Me.TXTXMax.ForeColor = System.Drawing.Color.Gray
        Me.TXTXMax.Name = "TXTXMax"
        Me.TXTXMax.ReadOnly = True
        '
        'LBLXMin
        '
        resources.ApplyResources(Me.LBLXMin, "LBLXMin")
        Me.LBLXMin.Name = "LBLXMin"
        '
        'TXTXMin
        '
        Me.TXTXMin.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTXMin, "TXTXMin")
        Me.TXTXMin.ForeColor = System.Drawing.Color.Gray
        Me.TXTXMin.Name = "TXTXMin"
        Me.TXTXMin.ReadOnly = True
        '
        'GBCoordenadasPunto
        '
        Me.GBCoordenadasPunto.Controls.Add(Me.LBLCoordenadaY)
        Me.GBCoordenadasPunto.Controls.Add(Me.TXTCoordenadaCentralY)
        Me.GBCoordenadasPunto.Controls.Add(Me.LBLCoordenadaX)
        Me.GBCoordenadasPunto.Controls.Add(Me.TXTCoordenadaCentralX)
        resources.ApplyResources(Me.GBCoordenadasPunto, "GBCoordenadasPunto")
        Me.GBCoordenadasPunto.Name = "GBCoordenadasPunto"
        Me.GBCoordenadasPunto.TabStop = False
        '
        'LBLCoordenadaY
        '
        resources.ApplyResources(Me.LBLCoordenadaY, "LBLCoordenadaY")
        Me.LBLCoordenadaY.Name = "LBLCoordenadaY"
        '
        'TXTCoordenadaCentralY
        '
        Me.TXTCoordenadaCentralY.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTCoordenadaCentralY, "TXTCoordenadaCentralY")
        Me.TXTCoordenadaCentralY.ForeColor = System.Drawing.Color.Gray
        Me.TXTCoordenadaCentralY.Name = "TXTCoordenadaCentralY"
        Me.TXTCoordenadaCentralY.ReadOnly = True
        '
        'LBLCoordenadaX
        '
        resources.ApplyResources(Me.LBLCoordenadaX, "LBLCoordenadaX")
        Me.LBLCoordenadaX.Name = "LBLCoordenadaX"
        '
        'TXTCoordenadaCentralX
        '
        Me.TXTCoordenadaCentralX.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTCoordenadaCentralX, "TXTCoordenadaCentralX")
        Me.TXTCoordenadaCentralX.ForeColor = System.Drawing.Color.Gray
        Me.TXTCoordenadaCentralX.Name = "TXTCoordenadaCentralX"
        Me.TXTCoordenadaCentralX.ReadOnly = True
        '
        'TPDimensiones
        '
        Me.TPDimensiones.Controls.Add(Me.GBLimiteZoom)
        Me.TPDimensiones.Controls.Add(Me.GBDimensionesArea)
        Me.TPDimensiones.Controls.Add(Me.GBImagen)
        Me.TPDimensiones.Controls.Add(Me.GBDimensionesConjunto)
        resources.ApplyResources(Me.TPDimensiones, "TPDimensiones")
        Me.TPDimensiones.Name = "TPDimensiones"
        Me.TPDimensiones.UseVisualStyleBackColor = True
        '
        'GBLimiteZoom
        '
        Me.GBLimiteZoom.Controls.Add(Me.PFondo)
        resources.ApplyResources(Me.GBLimiteZoom, "GBLimiteZoom")
        Me.GBLimiteZoom.Name = "GBLimiteZoom"
        Me.GBLimiteZoom.TabStop = False
        '
        'PFondo
        '
        Me.PFondo.Controls.Add(Me.PBLimiteZoom)
        resources.ApplyResources(Me.PFondo, "PFondo")
        Me.PFondo.Name = "PFondo"
        '
        'PBLimiteZoom
        '
        resources.ApplyResources(Me.PBLimiteZoom, "PBLimiteZoom")
        Me.PBLimiteZoom.ForeColor = System.Drawing.SystemColors.Control
        Me.PBLimiteZoom.Name = "PBLimiteZoom"
        '
        'GBDimensionesArea
        '
        Me.GBDimensionesArea.Controls.Add(Me.LBLComparacionAnchoArea)
        Me.GBDimensionesArea.Controls.Add(Me.TXTComparacionAnchoArea)
        Me.GBDimensionesArea.Controls.Add(Me.LBLAnchoArea)
        Me.GBDimensionesArea.Controls.Add(Me.TXTAnchoArea)
        resources.ApplyResources(Me.GBDimensionesArea, "GBDimensionesArea")
        Me.GBDimensionesArea.Name = "GBDimensionesArea"
        Me.GBDimensionesArea.TabStop = False
        '
        'LBLComparacionAnchoArea
        '
        resources.ApplyResources(Me.LBLComparacionAnchoArea, "LBLComparacionAnchoArea")
        Me.LBLComparacionAnchoArea.Name = "LBLComparacionAnchoArea"
        '
        'TXTComparacionAnchoArea
        '
        Me.TXTComparacionAnchoArea.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTComparacionAnchoArea, "TXTComparacionAnchoArea")
        Me.TXTComparacionAnchoArea.ForeColor = System.Drawing.Color.Gray
        Me.TXTComparacionAnchoArea.Name = "TXTComparacionAnchoArea"
        Me.TXTComparacionAnchoArea.ReadOnly = True
        '
        'LBLAnchoArea
        '
        resources.ApplyResources(Me.LBLAnchoArea, "LBLAnchoArea")
        Me.LBLAnchoArea.Name = "LBLAnchoArea"
        '
        'TXTAnchoArea
        '
        Me.TXTAnchoArea.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTAnchoArea, "TXTAnchoArea")
        Me.TXTAnchoArea.ForeColor = System.Drawing.Color.Gray
        Me.TXTAnchoArea.Name = "TXTAnchoArea"
        Me.TXTAnchoArea.ReadOnly = True
        '
        'GBImagen
        '
        Me.GBImagen.Controls.Add(Me.LBLTamañoImpresion)
        Me.GBImagen.Controls.Add(Me.TXTTamañoImpresion)
        Me.GBImagen.Controls.Add(Me.LBLDimensiones)
        Me.GBImagen.Controls.Add(Me.TXTDimensiones)
        resources.ApplyResources(Me.GBImagen, "GBImagen")
        Me.GBImagen.Name = "GBImagen"
        Me.GBImagen.TabStop = False
        '
        'LBLTamañoImpresion
        '
        resources.ApplyResources(Me.LBLTamañoImpresion, "LBLTamañoImpresion")
        Me.LBLTamañoImpresion.Name = "LBLTamañoImpresion"
        '
        'TXTTamañoImpresion
        '
        Me.TXTTamañoImpresion.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTTamañoImpresion, "TXTTamañoImpresion")
        Me.TXTTamañoImpresion.ForeColor = System.Drawing.Color.Gray
        Me.TXTTamañoImpresion.Name = "TXTTamañoImpresion"
        Me.TXTTamañoImpresion.ReadOnly = True
        '
        'LBLDimensiones
        '
        resources.ApplyResources(Me.LBLDimensiones, "LBLDimensiones")
        Me.LBLDimensiones.Name = "LBLDimensiones"
        '
        'TXTDimensiones
        '
        Me.TXTDimensiones.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTDimensiones, "TXTDimensiones")
        Me.TXTDimensiones.ForeColor = System.Drawing.Color.Gray
        Me.TXTDimensiones.Name = "TXTDimensiones"
        Me.TXTDimensiones.ReadOnly = True
        '
        'GBDimensionesConjunto
        '
        Me.GBDimensionesConjunto.Controls.Add(Me.LBLComparacionAnchoConjunto)
        Me.GBDimensionesConjunto.Controls.Add(Me.TXTComparacionAnchoConjunto)
        Me.GBDimensionesConjunto.Controls.Add(Me.LBLAnchoConjunto)
        Me.GBDimensionesConjunto.Controls.Add(Me.TXTAnchoConjunto)
        resources.ApplyResources(Me.GBDimensionesConjunto, "GBDimensionesConjunto")
        Me.GBDimensionesConjunto.Name = "GBDimensionesConjunto"
        Me.GBDimensionesConjunto.TabStop = False
        '
        'LBLComparacionAnchoConjunto
        '
        resources.ApplyResources(Me.LBLComparacionAnchoConjunto, "LBLComparacionAnchoConjunto")
        Me.LBLComparacionAnchoConjunto.Name = "LBLComparacionAnchoConjunto"
        '
        'TXTComparacionAnchoConjunto
        '
        Me.TXTComparacionAnchoConjunto.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTComparacionAnchoConjunto, "TXTComparacionAnchoConjunto")
        Me.TXTComparacionAnchoConjunto.ForeColor = System.Drawing.Color.Gray
        Me.TXTComparacionAnchoConjunto.Name = "TXTComparacionAnchoConjunto"
        Me.TXTComparacionAnchoConjunto.ReadOnly = True
        '
        'LBLAnchoConjunto
        '
        resources.ApplyResources(Me.LBLAnchoConjunto, "LBLAnchoConjunto")
        Me.LBLAnchoConjunto.Name = "LBLAnchoConjunto"
        '
        'TXTAnchoConjunto
        '
        Me.TXTAnchoConjunto.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TXTAnchoConjunto, "TXTAnchoConjunto")
        Me.TXTAnchoConjunto.ForeColor = System.Drawing.Color.Gray
        Me.TXTAnchoConjunto.Name = "TXTAnchoConjunto"
        Me.TXTAnchoConjunto.ReadOnly = True
        '
        'FRMInformacion
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TCInformacion)
        Me.Controls.Add(Me.GBGeneral)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMInformacion"
        Me.GBGeneral.ResumeLayout(False)
        Me.GBGeneral.PerformLayout()
        Me.TCInformacion.ResumeLayout(False)
        Me.TPCoordenadas.ResumeLayout(False)
        Me.GBCoordenadasPuntero.ResumeLayout(False)
        Me.GBCoordenadasPuntero.PerformLayout()
        Me.GBCoordenadasArea.ResumeLayout(False)
        Me.GBCoordenadasArea.PerformLayout()
        Me.GBCoordenadasPunto.ResumeLayout(False)
        Me.GBCoordenadasPunto.PerformLayout()
        Me.TPDimensiones.ResumeLayout(False)
        Me.GBLimiteZoom.ResumeLayout(False)
        Me.PFondo.ResumeLayout(False)
        Me.GBDimensionesArea.ResumeLayout(False)
        Me.GBDimensionesArea.PerformLayout()
        Me.GBImagen.ResumeLayout(False)
        Me.GBImagen.PerformLayout()
        Me.GBDimensionesConjunto.ResumeLayout(False)
        Me.GBDimensionesConjunto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents LBLTipoFractal As System.Windows.Forms.Label
    Friend WithEvents TXTTipoFractal As System.Windows.Forms.TextBox
    Friend WithEvents LBLIdentificador As System.Windows.Forms.Label
    Friend WithEvents TXTIdentificador As System.Windows.Forms.TextBox
    Friend WithEvents TCInformacion As System.Windows.Forms.TabControl
    Friend WithEvents TPDimensiones As System.Windows.Forms.TabPage
    Friend WithEvents TPCoordenadas As System.Windows.Forms.TabPage
    Friend WithEvents GBDimensionesArea As System.Windows.Forms.GroupBox
    Friend WithEvents LBLComparacionAnchoArea As System.Windows.Forms.Label
    Friend WithEvents TXTComparacionAnchoArea As System.Windows.Forms.TextBox
    Friend WithEvents LBLAnchoArea As System.Windows.Forms.Label
    Friend WithEvents TXTAnchoArea As System.Windows.Forms.TextBox
    Friend WithEvents GBImagen As System.Windows.Forms.GroupBox
    Friend WithEvents LBLDimensiones As System.Windows.Forms.Label
    Friend WithEvents TXTDimensiones As System.Windows.Forms.TextBox
    Friend WithEvents GBDimensionesConjunto As System.Windows.Forms.GroupBox
    Friend WithEvents LBLComparacionAnchoConjunto As System.Windows.Forms.Label
    Friend WithEvents TXTComparacionAnchoConjunto As System.Windows.Forms.TextBox
    Friend WithEvents LBLAnchoConjunto As System.Windows.Forms.Label
    Friend WithEvents TXTAnchoConjunto As System.Windows.Forms.TextBox
    Friend WithEvents GBCoordenadasPuntero As System.Windows.Forms.GroupBox
    Friend WithEvents LBLCoordenadaYPuntero As System.Windows.Forms.Label
    Friend WithEvents TXTCoordenadaYPuntero As System.Windows.Forms.TextBox
    Friend WithEvents LBLCoordenadaXPuntero As System.Windows.Forms.Label
    Friend WithEvents TXTCoordenadaXPuntero As System.Windows.Forms.TextBox
    Friend WithEvents GBCoordenadasArea As System.Windows.Forms.GroupBox
    Friend WithEvents LBLYMax As System.Windows.Forms.Label
    Friend WithEvents TXTYMax As System.Windows.Forms.TextBox
    Friend WithEvents LBLYMin As System.Windows.Forms.Label
    Friend WithEvents TXTYMin As System.Windows.Forms.TextBox
    Friend WithEvents LBLXMax As System.Windows.Forms.Label
    Friend WithEvents TXTXMax As System.Windows.Forms.TextBox
    Friend WithEvents LBLXMin As System.Windows.Forms.Label
    Friend WithEvents TXTXMin As System.Windows.Forms.TextBox
    Friend WithEvents GBCoordenadasPunto As System.Windows.Forms.GroupBox
    Friend WithEvents LBLCoordenadaY As System.Windows.Forms.Label
    Friend WithEvents TXTCoordenadaCentralY As System.Windows.Forms.TextBox
    Friend WithEvents LBLCoordenadaX As System.Windows.Forms.Label
    Friend WithEvents TXTCoordenadaCentralX As System.Windows.Forms.TextBox
    Friend WithEvents LBLTamañoImpresion As System.Windows.Forms.Label
    Friend WithEvents TXTTamañoImpresion As System.Windows.Forms.TextBox
    Friend WithEvents LBLComentario As System.Windows.Forms.Label
    Friend WithEvents TXTComentario As System.Windows.Forms.TextBox
    Friend WithEvents GBLimiteZoom As System.Windows.Forms.GroupBox
    Friend WithEvents PFondo As System.Windows.Forms.Panel
    Friend WithEvents PBLimiteZoom As System.Windows.Forms.ProgressBar
End Class
