<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMRenderizador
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMRenderizador))
        Me.GBImagen = New System.Windows.Forms.GroupBox()
        Me.HSBTamaño = New System.Windows.Forms.HScrollBar()
        Me.LBLValorTamaño = New System.Windows.Forms.Label()
        Me.LBLTamaño = New System.Windows.Forms.Label()
        Me.CBRejillas = New System.Windows.Forms.ComboBox()
        Me.LBLAntialias = New System.Windows.Forms.Label()
        Me.PBVistaPreviaAltaResolucion = New System.Windows.Forms.PictureBox()
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.BTNIniciar = New System.Windows.Forms.Button()
        Me.BTNDescartar = New System.Windows.Forms.Button()
        Me.SFDGuardarImagen = New System.Windows.Forms.SaveFileDialog()
        Me.GBProgreso = New System.Windows.Forms.GroupBox()
        Me.CHKGuardar = New System.Windows.Forms.CheckBox()
        Me.CHKUsarSubprocesos = New System.Windows.Forms.CheckBox()
        Me.CHKBackup = New System.Windows.Forms.CheckBox()
        Me.BTNBackup = New System.Windows.Forms.Button()
        Me.LBLUltimoBackup = New System.Windows.Forms.Label()
        Me.CHKPrevisualizarResolucion = New System.Windows.Forms.CheckBox()
        Me.LBLPorcentaje = New System.Windows.Forms.Label()
        Me.PBProgreso = New System.Windows.Forms.ProgressBar()
        Me.BTNObtenerLienzo = New System.Windows.Forms.Button()
        Me.GBImagen.SuspendLayout()
        CType(Me.PBVistaPreviaAltaResolucion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBProgreso.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBImagen
        '
        resources.ApplyResources(Me.GBImagen, "GBImagen")
        Me.GBImagen.Controls.Add(Me.HSBTamaño)
        Me.GBImagen.Controls.Add(Me.LBLValorTamaño)
        Me.GBImagen.Controls.Add(Me.LBLTamaño)
        Me.GBImagen.Controls.Add(Me.CBRejillas)
        Me.GBImagen.Controls.Add(Me.LBLAntialias)
        Me.GBImagen.Controls.Add(Me.PBVistaPreviaAltaResolucion)
        Me.GBImagen.Name = "GBImagen"
        Me.GBImagen.TabStop = False
        '
        'HSBTamaño
        '
        resources.ApplyResources(Me.HSBTamaño, "HSBTamaño")
        Me.HSBTamaño.Maximum = 4096
        Me.HSBTamaño.Name = "HSBTamaño"
        '
        'LBLValorTamaño
        '
        resources.ApplyResources(Me.LBLValorTamaño, "LBLValorTamaño")
        Me.LBLValorTamaño.Name = "LBLValorTamaño"
        '
        'LBLTamaño
        '
        resources.ApplyResources(Me.LBLTamaño, "LBLTamaño")
        Me.LBLTamaño.Name = "LBLTamaño"
        '
        'CBRejillas
        '
        resources.ApplyResources(Me.CBRejillas, "CBRejillas")
        Me.CBRejillas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBRejillas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRejillas.DropDownWidth = 85
        Me.CBRejillas.FormattingEnabled = True
        Me.CBRejillas.Items.AddRange(New Object() {resources.GetString("CBRejillas.Items"), resources.GetString("CBRejillas.Items1"), resources.GetString("CBRejillas.Items2"), resources.GetString("CBRejillas.Items3")})
        Me.CBRejillas.Name = "CBRejillas"
        '
        'LBLAntialias
        '
        resources.ApplyResources(Me.LBLAntialias, "LBLAntialias")
        Me.LBLAntialias.Name = "LBLAntialias"
        '
        'PBVistaPreviaAltaResolucion
        '
        resources.ApplyResources(Me.PBVistaPreviaAltaResolucion, "PBVistaPreviaAltaResolucion")
        Me.PBVistaPreviaAltaResolucion.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPreviaAltaResolucion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPreviaAltaResolucion.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVistaPreviaAltaResolucion.Name = "PBVistaPreviaAltaResolucion"
        Me.PBVistaPreviaAltaResolucion.TabStop = False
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
        'BTNDescartar
        '
        resources.ApplyResources(Me.BTNDescartar, "BTNDescartar")
        Me.BTNDescartar.Name = "BTNDescartar"
        Me.BTNDescartar.UseVisualStyleBackColor = True
        '
        'SFDGuardarImagen
        '
        resources.ApplyResources(Me.SFDGuardarImagen, "SFDGuardarImagen")
        '
        'GBProgreso
        '
        resources.ApplyResources(Me.GBProgreso, "GBProgreso")
        Me.GBProgreso.Controls.Add(Me.CHKGuardar)
        Me.GBProgreso.Controls.Add(Me.CHKUsarSubprocesos)
        Me.GBProgreso.Controls.Add(Me.CHKBackup)
        Me.GBProgreso.Controls.Add(Me.BTNBackup)
        Me.GBProgreso.Controls.Add(Me.LBLUltimoBackup)
        Me.GBProgreso.Controls.Add(Me.CHKPrevisualizarResolucion)
        Me.GBProgreso.Controls.Add(Me.LBLPorcentaje)
        Me.GBProgreso.Controls.Add(Me.PBProgreso)
        Me.GBProgreso.Name = "GBProgreso"
        Me.GBProgreso.TabStop = False
        '
        'CHKGuardar
        '
        resources.ApplyResources(Me.CHKGuardar, "CHKGuardar")
        Me.CHKGuardar.Name = "CHKGuardar"
        Me.CHKGuardar.UseVisualStyleBackColor = True
        '
        'CHKUsarSubprocesos
        '
        resources.ApplyResources(Me.CHKUsarSubprocesos, "CHKUsarSubprocesos")
        Me.CHKUsarSubprocesos.Checked = True
        Me.CHKUsarSubprocesos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKUsarSubprocesos.Name = "CHKUsarSubprocesos"
        Me.CHKUsarSubprocesos.UseVisualStyleBackColor = True
        '
        'CHKBackup
        '
        resources.ApplyResources(Me.CHKBackup, "CHKBackup")
        Me.CHKBackup.Name = "CHKBackup"
        Me.CHKBackup.UseVisualStyleBackColor = True
        '
        'BTNBackup
        '
        resources.ApplyResources(Me.BTNBackup, "BTNBackup")
        Me.BTNBackup.Name = "BTNBackup"
        Me.BTNBackup.UseVisualStyleBackColor = True
        '
        'LBLUltimoBackup
        '
        resources.ApplyResources(Me.LBLUltimoBackup, "LBLUltimoBackup")
        Me.LBLUltimoBackup.Name = "LBLUltimoBackup"
        '
        'CHKPrevisualizarResolucion
        '
        resources.ApplyResources(Me.CHKPrevisualizarResolucion, "CHKPrevisualizarResolucion")
        Me.CHKPrevisualizarResolucion.Name = "CHKPrevisualizarResolucion"
        Me.CHKPrevisualizarResolucion.UseVisualStyleBackColor = True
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
        'BTNObtenerLienzo
        '
        resources.ApplyResources(Me.BTNObtenerLienzo, "BTNObtenerLienzo")
        Me.BTNObtenerLienzo.Name = "BTNObtenerLienzo"
        Me.BTNObtenerLienzo.UseVisualStyleBackColor = True
        '
        'FRMRenderizador
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.BTNObtenerLienzo)
        Me.Controls.Add(Me.GBProgreso)
        Me.Controls.Add(Me.BTNDescartar)
        Me.Controls.Add(Me.BTNGuardarImagen)
        Me.Controls.Add(Me.BTNIniciar)
        Me.Controls.Add(Me.GBImagen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMRenderizador"
        Me.ShowInTaskbar = False
        Me.GBImagen.ResumeLayout(False)
        Me.GBImagen.PerformLayout()
        CType(Me.PBVistaPreviaAltaResolucion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBProgreso.ResumeLayout(False)
        Me.GBProgreso.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBImagen As System.Windows.Forms.GroupBox
    Friend WithEvents PBVistaPreviaAltaResolucion As System.Windows.Forms.PictureBox
    Friend WithEvents BTNGuardarImagen As System.Windows.Forms.Button
    Friend WithEvents BTNIniciar As System.Windows.Forms.Button
    Friend WithEvents CBRejillas As System.Windows.Forms.ComboBox
    Friend WithEvents LBLAntialias As System.Windows.Forms.Label
    Friend WithEvents BTNDescartar As System.Windows.Forms.Button
    Friend WithEvents SFDGuardarImagen As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GBProgreso As System.Windows.Forms.GroupBox
    Friend WithEvents CHKPrevisualizarResolucion As System.Windows.Forms.CheckBox
    Friend WithEvents PBProgreso As System.Windows.Forms.ProgressBar
    Friend WithEvents LBLPorcentaje As System.Windows.Forms.Label
    Friend WithEvents LBLValorTamaño As System.Windows.Forms.Label
    Friend WithEvents HSBTamaño As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLTamaño As System.Windows.Forms.Label
    Friend WithEvents LBLUltimoBackup As System.Windows.Forms.Label
    Friend WithEvents BTNBackup As System.Windows.Forms.Button
    Friend WithEvents CHKBackup As System.Windows.Forms.CheckBox
    Friend WithEvents BTNObtenerLienzo As System.Windows.Forms.Button
    Friend WithEvents CHKUsarSubprocesos As System.Windows.Forms.CheckBox
    Friend WithEvents CHKGuardar As CheckBox
End Class
