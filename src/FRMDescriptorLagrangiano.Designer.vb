<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDescriptorLagrangiano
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMDescriptorLagrangiano))
        Me.GBImagen = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CHKUsarPaleta = New System.Windows.Forms.CheckBox()
        Me.HSBTamaño = New System.Windows.Forms.HScrollBar()
        Me.CHKUsarMagintudEscape = New System.Windows.Forms.CheckBox()
        Me.LBLPNormaDec = New System.Windows.Forms.Label()
        Me.HSBPNorma = New System.Windows.Forms.HScrollBar()
        Me.LBLPNorma = New System.Windows.Forms.Label()
        Me.LBLColorEstructura = New System.Windows.Forms.Label()
        Me.PColorEstructura = New System.Windows.Forms.Panel()
        Me.LBLColorBase = New System.Windows.Forms.Label()
        Me.PColorBase = New System.Windows.Forms.Panel()
        Me.LBLMagnitudEscapeMandelbrot = New System.Windows.Forms.Label()
        Me.TXTMagnitudEscape = New System.Windows.Forms.TextBox()
        Me.LBLTamaño = New System.Windows.Forms.Label()
        Me.CBRejillas = New System.Windows.Forms.ComboBox()
        Me.LBLAntialias = New System.Windows.Forms.Label()
        Me.PBVistaPreviaDLD = New System.Windows.Forms.PictureBox()
        Me.LBLValorTamaño = New System.Windows.Forms.Label()
        Me.BTNDescartar = New System.Windows.Forms.Button()
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.BTNIniciar = New System.Windows.Forms.Button()
        Me.GBProgreso = New System.Windows.Forms.GroupBox()
        Me.CHKPrevisualizarDLD = New System.Windows.Forms.CheckBox()
        Me.LBLEtapa = New System.Windows.Forms.Label()
        Me.LBLPorcentaje = New System.Windows.Forms.Label()
        Me.PBProgreso = New System.Windows.Forms.ProgressBar()
        Me.SFDGuardarDLD = New System.Windows.Forms.SaveFileDialog()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.LBLControlDecimal = New System.Windows.Forms.Label()
        Me.CHKDecimal = New System.Windows.Forms.CheckBox()
        Me.GBDecimal = New System.Windows.Forms.GroupBox()
        Me.BTNResetearValores = New System.Windows.Forms.Button()
        Me.TBDecimal = New System.Windows.Forms.TrackBar()
        Me.LBLDecimal = New System.Windows.Forms.Label()
        Me.BTNObtenerLienzo = New System.Windows.Forms.Button()
        Me.GBImagen.SuspendLayout()
        CType(Me.PBVistaPreviaDLD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBProgreso.SuspendLayout()
        Me.GBDecimal.SuspendLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBImagen
        '
        Me.GBImagen.Controls.Add(Me.Label1)
        Me.GBImagen.Controls.Add(Me.CHKUsarPaleta)
        Me.GBImagen.Controls.Add(Me.HSBTamaño)
        Me.GBImagen.Controls.Add(Me.CHKUsarMagintudEscape)
        Me.GBImagen.Controls.Add(Me.LBLPNormaDec)
        Me.GBImagen.Controls.Add(Me.HSBPNorma)
        Me.GBImagen.Controls.Add(Me.LBLPNorma)
        Me.GBImagen.Controls.Add(Me.LBLColorEstructura)
        Me.GBImagen.Controls.Add(Me.PColorEstructura)
        Me.GBImagen.Controls.Add(Me.LBLColorBase)
        Me.GBImagen.Controls.Add(Me.PColorBase)
        Me.GBImagen.Controls.Add(Me.LBLMagnitudEscapeMandelbrot)
        Me.GBImagen.Controls.Add(Me.TXTMagnitudEscape)
        Me.GBImagen.Controls.Add(Me.LBLTamaño)
        Me.GBImagen.Controls.Add(Me.CBRejillas)
        Me.GBImagen.Controls.Add(Me.LBLAntialias)
        Me.GBImagen.Controls.Add(Me.PBVistaPreviaDLD)
        Me.GBImagen.Controls.Add(Me.LBLValorTamaño)
        resources.ApplyResources(Me.GBImagen, "GBImagen")
        Me.GBImagen.Name = "GBImagen"
        Me.GBImagen.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CHKUsarPaleta
        '
        resources.ApplyResources(Me.CHKUsarPaleta, "CHKUsarPaleta")
        Me.CHKUsarPaleta.Checked = True
        Me.CHKUsarPaleta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKUsarPaleta.Name = "CHKUsarPaleta"
        Me.CHKUsarPaleta.UseVisualStyleBackColor = True
        '
        'HSBTamaño
        '
        resources.ApplyResources(Me.HSBTamaño, "HSBTamaño")
        Me.HSBTamaño.Maximum = 4096
        Me.HSBTamaño.Name = "HSBTamaño"
        '
        'CHKUsarMagintudEscape
        '
        resources.ApplyResources(Me.CHKUsarMagintudEscape, "CHKUsarMagintudEscape")
        Me.CHKUsarMagintudEscape.Name = "CHKUsarMagintudEscape"
        Me.CHKUsarMagintudEscape.UseVisualStyleBackColor = True
        '
        'LBLPNormaDec
        '
        resources.ApplyResources(Me.LBLPNormaDec, "LBLPNormaDec")
        Me.LBLPNormaDec.BackColor = System.Drawing.Color.Transparent
        Me.LBLPNormaDec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLPNormaDec.Name = "LBLPNormaDec"
        '
        'HSBPNorma
        '
        resources.ApplyResources(Me.HSBPNorma, "HSBPNorma")
        Me.HSBPNorma.LargeChange = 1
        Me.HSBPNorma.Maximum = 100000000
        Me.HSBPNorma.Minimum = 1
        Me.HSBPNorma.Name = "HSBPNorma"
        Me.HSBPNorma.Value = 25000000
        '
        'LBLPNorma
        '
        resources.ApplyResources(Me.LBLPNorma, "LBLPNorma")
        Me.LBLPNorma.Name = "LBLPNorma"
        '
        'LBLColorEstructura
        '
        resources.ApplyResources(Me.LBLColorEstructura, "LBLColorEstructura")
        Me.LBLColorEstructura.Name = "LBLColorEstructura"
        '
        'PColorEstructura
        '
        Me.PColorEstructura.BackColor = System.Drawing.Color.Black
        Me.PColorEstructura.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorEstructura.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColorEstructura, "PColorEstructura")
        Me.PColorEstructura.Name = "PColorEstructura"
        '
        'LBLColorBase
        '
        resources.ApplyResources(Me.LBLColorBase, "LBLColorBase")
        Me.LBLColorBase.Name = "LBLColorBase"
        '
        'PColorBase
        '
        Me.PColorBase.BackColor = System.Drawing.Color.Black
        Me.PColorBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorBase.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColorBase, "PColorBase")
        Me.PColorBase.Name = "PColorBase"
        '
        'LBLMagnitudEscapeMandelbrot
        '
        resources.ApplyResources(Me.LBLMagnitudEscapeMandelbrot, "LBLMagnitudEscapeMandelbrot")
        Me.LBLMagnitudEscapeMandelbrot.Name = "LBLMagnitudEscapeMandelbrot"
        '
        'TXTMagnitudEscape
        '
        resources.ApplyResources(Me.TXTMagnitudEscape, "TXTMagnitudEscape")
        Me.TXTMagnitudEscape.Name = "TXTMagnitudEscape"
        '
        'LBLTamaño
        '
        resources.ApplyResources(Me.LBLTamaño, "LBLTamaño")
        Me.LBLTamaño.Name = "LBLTamaño"
        '
        'CBRejillas
        '
        Me.CBRejillas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBRejillas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRejillas.DropDownWidth = 85
        Me.CBRejillas.FormattingEnabled = True
        resources.ApplyResources(Me.CBRejillas, "CBRejillas")
        Me.CBRejillas.Items.AddRange(New Object() {resources.GetString("CBRejillas.Items"), resources.GetString("CBRejillas.Items1"), resources.GetString("CBRejillas.Items2"), resources.GetString("CBRejillas.Items3")})
        Me.CBRejillas.Name = "CBRejillas"
        '
        'LBLAntialias
        '
        resources.ApplyResources(Me.LBLAntialias, "LBLAntialias")
        Me.LBLAntialias.Name = "LBLAntialias"
        '
        'PBVistaPreviaDLD
        '
        Me.PBVistaPreviaDLD.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPreviaDLD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPreviaDLD.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PBVistaPreviaDLD, "PBVistaPreviaDLD")
        Me.PBVistaPreviaDLD.Name = "PBVistaPreviaDLD"
        Me.PBVistaPreviaDLD.TabStop = False
        '
        'LBLValorTamaño
        '
        resources.ApplyResources(Me.LBLValorTamaño, "LBLValorTamaño")
        Me.LBLValorTamaño.Name = "LBLValorTamaño"
        '
        'BTNDescartar
        '
        resources.ApplyResources(Me.BTNDescartar, "BTNDescartar")
        Me.BTNDescartar.Name = "BTNDescartar"
        Me.BTNDescartar.UseVisualStyleBackColor = True
        '
        'BTNGuardarImagen
        '
        resources.ApplyResources(Me.BTNGuardarImagen, "BTNGuardarImagen")
        Me.BTNGuardarImagen.Name = "BTNGuardarImagen"
        Me.BTNGuardarImagen.UseVisualStyleBackColor = True
        '
        'BTNIniciar
        '
        resources.ApplyResources(Me.BTNIniciar, "BTNIniciar")
        Me.BTNIniciar.Name = "BTNIniciar"
        Me.BTNIniciar.UseVisualStyleBackColor = True
        '
        'GBProgreso
        '
        Me.GBProgreso.Controls.Add(Me.CHKPrevisualizarDLD)
        Me.GBProgreso.Controls.Add(Me.LBLEtapa)
        Me.GBProgreso.Controls.Add(Me.LBLPorcentaje)
        Me.GBProgreso.Controls.Add(Me.PBProgreso)
        resources.ApplyResources(Me.GBProgreso, "GBProgreso")
        Me.GBProgreso.Name = "GBProgreso"
        Me.GBProgreso.TabStop = False
        '
        'CHKPrevisualizarDLD
        '
        resources.ApplyResources(Me.CHKPrevisualizarDLD, "CHKPrevisualizarDLD")
        Me.CHKPrevisualizarDLD.Name = "CHKPrevisualizarDLD"
        Me.CHKPrevisualizarDLD.UseVisualStyleBackColor = True
        '
        'LBLEtapa
        '
        resources.ApplyResources(Me.LBLEtapa, "LBLEtapa")
        Me.LBLEtapa.Name = "LBLEtapa"
        '
        'LBLPorcentaje
        '
        resources.ApplyResources(Me.LBLPorcentaje, "LBLPorcentaje")
        Me.LBLPorcentaje.Name = "LBLPorcentaje"
        '
        'PBProgreso
        '
        resources.ApplyResources(Me.PBProgreso, "PBProgreso")
        Me.PBProgreso.Name = "PBProgreso"
        '
        'SFDGuardarDLD
        '
        resources.ApplyResources(Me.SFDGuardarDLD, "SFDGuardarDLD")
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.Color = System.Drawing.Color.Transparent
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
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
        Me.TBDecimal.Maximum = 8
        Me.TBDecimal.Name = "TBDecimal"
        Me.TBDecimal.Value = 1
        '
        'LBLDecimal
        '
        resources.ApplyResources(Me.LBLDecimal, "LBLDecimal")
        Me.LBLDecimal.Name = "LBLDecimal"
        '
        'BTNObtenerLienzo
        '
        resources.ApplyResources(Me.BTNObtenerLienzo, "BTNObtenerLienzo")
        Me.BTNObtenerLienzo.Name = "BTNObtenerLienzo"
        Me.BTNObtenerLienzo.UseVisualStyleBackColor = True
        '
        'FRMDescriptorLagrangiano
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.BTNObtenerLienzo)
        Me.Controls.Add(Me.LBLControlDecimal)
        Me.Controls.Add(Me.CHKDecimal)
        Me.Controls.Add(Me.GBDecimal)
        Me.Controls.Add(Me.GBImagen)
        Me.Controls.Add(Me.GBProgreso)
        Me.Controls.Add(Me.BTNDescartar)
        Me.Controls.Add(Me.BTNGuardarImagen)
        Me.Controls.Add(Me.BTNIniciar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMDescriptorLagrangiano"
        Me.ShowInTaskbar = False
        Me.GBImagen.ResumeLayout(False)
        Me.GBImagen.PerformLayout()
        CType(Me.PBVistaPreviaDLD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBProgreso.ResumeLayout(False)
        Me.GBProgreso.PerformLayout()
        Me.GBDecimal.ResumeLayout(False)
        Me.GBDecimal.PerformLayout()
        CType(Me.TBDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BTNDescartar As Button
    Friend WithEvents BTNGuardarImagen As Button
    Friend WithEvents BTNIniciar As Button
    Friend WithEvents GBProgreso As GroupBox
    Friend WithEvents LBLPorcentaje As Label
    Friend WithEvents PBProgreso As ProgressBar
    Friend WithEvents GBImagen As GroupBox
    Friend WithEvents PBVistaPreviaDLD As PictureBox
    Friend WithEvents SFDGuardarDLD As SaveFileDialog
    Friend WithEvents LBLValorTamaño As Label
    Friend WithEvents HSBTamaño As HScrollBar
    Friend WithEvents LBLTamaño As Label
    Friend WithEvents LBLEtapa As Label
    Friend WithEvents LBLColorEstructura As Label
    Friend WithEvents PColorEstructura As Panel
    Friend WithEvents LBLColorBase As Label
    Friend WithEvents PColorBase As Panel
    Friend WithEvents CDColor As ColorDialog
    Friend WithEvents LBLPNorma As Label
    Friend WithEvents HSBPNorma As HScrollBar
    Friend WithEvents LBLControlDecimal As Label
    Friend WithEvents CHKDecimal As CheckBox
    Friend WithEvents GBDecimal As GroupBox
    Friend WithEvents BTNResetearValores As Button
    Friend WithEvents TBDecimal As TrackBar
    Friend WithEvents LBLDecimal As Label
    Friend WithEvents LBLPNormaDec As Label
    Friend WithEvents CHKUsarMagintudEscape As CheckBox
    Friend WithEvents LBLMagnitudEscapeMandelbrot As Label
    Friend WithEvents TXTMagnitudEscape As TextBox
    Friend WithEvents CBRejillas As ComboBox
    Friend WithEvents LBLAntialias As Label
    Friend WithEvents CHKPrevisualizarDLD As CheckBox
    Friend WithEvents BTNObtenerLienzo As Button
    Friend WithEvents CHKUsarPaleta As CheckBox
    Friend WithEvents Label1 As Label
End Class
