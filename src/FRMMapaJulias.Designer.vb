<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMMapaJulias
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMMapaJulias))
        Me.GBImagen = New System.Windows.Forms.GroupBox()
        Me.HSBNumeroCeldas = New System.Windows.Forms.HScrollBar()
        Me.CHKEncajarJulias = New System.Windows.Forms.CheckBox()
        Me.LBLDimensiones = New System.Windows.Forms.Label()
        Me.LBLCuadrado = New System.Windows.Forms.Label()
        Me.LBLCeldas = New System.Windows.Forms.Label()
        Me.CBRejillas = New System.Windows.Forms.ComboBox()
        Me.LBLFiltroAntialias = New System.Windows.Forms.Label()
        Me.PBVistaPreviaMapa = New System.Windows.Forms.PictureBox()
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.BTNIniciar = New System.Windows.Forms.Button()
        Me.BTNDescartar = New System.Windows.Forms.Button()
        Me.SFDGuardarMapa = New System.Windows.Forms.SaveFileDialog()
        Me.GBProgreso = New System.Windows.Forms.GroupBox()
        Me.LBLPorcentaje = New System.Windows.Forms.Label()
        Me.PBProgreso = New System.Windows.Forms.ProgressBar()
        Me.TemporizadorMapa = New System.Windows.Forms.Timer(Me.components)
        Me.CHKPrevisualizarMapa = New System.Windows.Forms.CheckBox()
        Me.GBImagen.SuspendLayout()
        CType(Me.PBVistaPreviaMapa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBProgreso.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBImagen
        '
        resources.ApplyResources(Me.GBImagen, "GBImagen")
        Me.GBImagen.Controls.Add(Me.HSBNumeroCeldas)
        Me.GBImagen.Controls.Add(Me.CHKEncajarJulias)
        Me.GBImagen.Controls.Add(Me.LBLDimensiones)
        Me.GBImagen.Controls.Add(Me.LBLCuadrado)
        Me.GBImagen.Controls.Add(Me.LBLCeldas)
        Me.GBImagen.Controls.Add(Me.CBRejillas)
        Me.GBImagen.Controls.Add(Me.LBLFiltroAntialias)
        Me.GBImagen.Controls.Add(Me.PBVistaPreviaMapa)
        Me.GBImagen.Name = "GBImagen"
        Me.GBImagen.TabStop = False
        '
        'HSBNumeroCeldas
        '
        resources.ApplyResources(Me.HSBNumeroCeldas, "HSBNumeroCeldas")
        Me.HSBNumeroCeldas.Minimum = 1
        Me.HSBNumeroCeldas.Name = "HSBNumeroCeldas"
        Me.HSBNumeroCeldas.Value = 25
        '
        'CHKEncajarJulias
        '
        resources.ApplyResources(Me.CHKEncajarJulias, "CHKEncajarJulias")
        Me.CHKEncajarJulias.Checked = True
        Me.CHKEncajarJulias.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKEncajarJulias.Name = "CHKEncajarJulias"
        Me.CHKEncajarJulias.UseVisualStyleBackColor = True
        '
        'LBLDimensiones
        '
        resources.ApplyResources(Me.LBLDimensiones, "LBLDimensiones")
        Me.LBLDimensiones.Name = "LBLDimensiones"
        '
        'LBLCuadrado
        '
        resources.ApplyResources(Me.LBLCuadrado, "LBLCuadrado")
        Me.LBLCuadrado.Name = "LBLCuadrado"
        '
        'LBLCeldas
        '
        resources.ApplyResources(Me.LBLCeldas, "LBLCeldas")
        Me.LBLCeldas.Name = "LBLCeldas"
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
        'LBLFiltroAntialias
        '
        resources.ApplyResources(Me.LBLFiltroAntialias, "LBLFiltroAntialias")
        Me.LBLFiltroAntialias.Name = "LBLFiltroAntialias"
        '
        'PBVistaPreviaMapa
        '
        resources.ApplyResources(Me.PBVistaPreviaMapa, "PBVistaPreviaMapa")
        Me.PBVistaPreviaMapa.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPreviaMapa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPreviaMapa.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVistaPreviaMapa.Name = "PBVistaPreviaMapa"
        Me.PBVistaPreviaMapa.TabStop = False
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
        'SFDGuardarMapa
        '
        resources.ApplyResources(Me.SFDGuardarMapa, "SFDGuardarMapa")
        '
        'GBProgreso
        '
        resources.ApplyResources(Me.GBProgreso, "GBProgreso")
        Me.GBProgreso.Controls.Add(Me.LBLPorcentaje)
        Me.GBProgreso.Controls.Add(Me.PBProgreso)
        Me.GBProgreso.Name = "GBProgreso"
        Me.GBProgreso.TabStop = False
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
        'TemporizadorMapa
        '
        Me.TemporizadorMapa.Interval = 200
        '
        'CHKPrevisualizarMapa
        '
        resources.ApplyResources(Me.CHKPrevisualizarMapa, "CHKPrevisualizarMapa")
        Me.CHKPrevisualizarMapa.Name = "CHKPrevisualizarMapa"
        Me.CHKPrevisualizarMapa.UseVisualStyleBackColor = True
        '
        'FRMMapaJulias
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.CHKPrevisualizarMapa)
        Me.Controls.Add(Me.GBProgreso)
        Me.Controls.Add(Me.BTNDescartar)
        Me.Controls.Add(Me.BTNGuardarImagen)
        Me.Controls.Add(Me.BTNIniciar)
        Me.Controls.Add(Me.GBImagen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMMapaJulias"
        Me.ShowInTaskbar = False
        Me.GBImagen.ResumeLayout(False)
        Me.GBImagen.PerformLayout()
        CType(Me.PBVistaPreviaMapa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBProgreso.ResumeLayout(False)
        Me.GBProgreso.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBImagen As System.Windows.Forms.GroupBox
    Friend WithEvents PBVistaPreviaMapa As System.Windows.Forms.PictureBox
    Friend WithEvents BTNGuardarImagen As System.Windows.Forms.Button
    Friend WithEvents BTNIniciar As System.Windows.Forms.Button
    Friend WithEvents CBRejillas As System.Windows.Forms.ComboBox
    Friend WithEvents LBLFiltroAntialias As System.Windows.Forms.Label
    Friend WithEvents BTNDescartar As System.Windows.Forms.Button
    Friend WithEvents SFDGuardarMapa As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GBProgreso As System.Windows.Forms.GroupBox
    Friend WithEvents PBProgreso As System.Windows.Forms.ProgressBar
    Friend WithEvents LBLPorcentaje As System.Windows.Forms.Label
    Friend WithEvents HSBNumeroCeldas As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLDimensiones As System.Windows.Forms.Label
    Friend WithEvents LBLCuadrado As System.Windows.Forms.Label
    Friend WithEvents LBLCeldas As System.Windows.Forms.Label
    Friend WithEvents TemporizadorMapa As System.Windows.Forms.Timer
    Friend WithEvents CHKEncajarJulias As System.Windows.Forms.CheckBox
    Friend WithEvents CHKPrevisualizarMapa As System.Windows.Forms.CheckBox
End Class
