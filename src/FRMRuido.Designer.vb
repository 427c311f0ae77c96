<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMRuido
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMRuido))
        Me.GBRuido = New System.Windows.Forms.GroupBox()
        Me.CBTipoPaleta = New System.Windows.Forms.ComboBox()
        Me.CBModo = New System.Windows.Forms.ComboBox()
        Me.LBLModo = New System.Windows.Forms.Label()
        Me.LBLValorDistancia = New System.Windows.Forms.Label()
        Me.LBLValorCelulas = New System.Windows.Forms.Label()
        Me.HSBDistancia = New System.Windows.Forms.HScrollBar()
        Me.LBLDistancia = New System.Windows.Forms.Label()
        Me.CHKColor = New System.Windows.Forms.CheckBox()
        Me.LBLColor = New System.Windows.Forms.Label()
        Me.PColor = New System.Windows.Forms.Panel()
        Me.HSBCelulas = New System.Windows.Forms.HScrollBar()
        Me.LBLCelulas = New System.Windows.Forms.Label()
        Me.LBTamaños = New System.Windows.Forms.ListBox()
        Me.CBRelacionesDeAspecto = New System.Windows.Forms.ComboBox()
        Me.LBLPaleta = New System.Windows.Forms.Label()
        Me.CBPaletas = New System.Windows.Forms.ComboBox()
        Me.PBVistaPreviaRuido = New System.Windows.Forms.PictureBox()
        Me.PLineaPaleta = New System.Windows.Forms.Panel()
        Me.PLineaTamaño = New System.Windows.Forms.Panel()
        Me.BTNGuardarRuido = New System.Windows.Forms.Button()
        Me.BTNIniciar = New System.Windows.Forms.Button()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.BTNDescartar = New System.Windows.Forms.Button()
        Me.SFDGuardarRuido = New System.Windows.Forms.SaveFileDialog()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.GBOpcionesGenerales = New System.Windows.Forms.GroupBox()
        Me.CHKInvertir = New System.Windows.Forms.CheckBox()
        Me.TemporizadorBusqueda = New System.Windows.Forms.Timer(Me.components)
        Me.CHKPrevisualizarRuido = New System.Windows.Forms.CheckBox()
        Me.GBRuido.SuspendLayout()
        CType(Me.PBVistaPreviaRuido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBOpcionesGenerales.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBRuido
        '
        resources.ApplyResources(Me.GBRuido, "GBRuido")
        Me.GBRuido.BackColor = System.Drawing.Color.Transparent
        Me.GBRuido.Controls.Add(Me.CBTipoPaleta)
        Me.GBRuido.Controls.Add(Me.CBModo)
        Me.GBRuido.Controls.Add(Me.LBLModo)
        Me.GBRuido.Controls.Add(Me.LBLValorDistancia)
        Me.GBRuido.Controls.Add(Me.LBLValorCelulas)
        Me.GBRuido.Controls.Add(Me.HSBDistancia)
        Me.GBRuido.Controls.Add(Me.LBLDistancia)
        Me.GBRuido.Controls.Add(Me.CHKColor)
        Me.GBRuido.Controls.Add(Me.LBLColor)
        Me.GBRuido.Controls.Add(Me.PColor)
        Me.GBRuido.Controls.Add(Me.HSBCelulas)
        Me.GBRuido.Controls.Add(Me.LBLCelulas)
        Me.GBRuido.Controls.Add(Me.LBTamaños)
        Me.GBRuido.Controls.Add(Me.CBRelacionesDeAspecto)
        Me.GBRuido.Controls.Add(Me.LBLPaleta)
        Me.GBRuido.Controls.Add(Me.CBPaletas)
        Me.GBRuido.Controls.Add(Me.PBVistaPreviaRuido)
        Me.GBRuido.Controls.Add(Me.PLineaPaleta)
        Me.GBRuido.Controls.Add(Me.PLineaTamaño)
        Me.GBRuido.Name = "GBRuido"
        Me.GBRuido.TabStop = False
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
        'CBModo
        '
        resources.ApplyResources(Me.CBModo, "CBModo")
        Me.CBModo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBModo.FormattingEnabled = True
        Me.CBModo.Items.AddRange(New Object() {resources.GetString("CBModo.Items"), resources.GetString("CBModo.Items1"), resources.GetString("CBModo.Items2")})
        Me.CBModo.Name = "CBModo"
        '
        'LBLModo
        '
        resources.ApplyResources(Me.LBLModo, "LBLModo")
        Me.LBLModo.Name = "LBLModo"
        '
        'LBLValorDistancia
        '
        resources.ApplyResources(Me.LBLValorDistancia, "LBLValorDistancia")
        Me.LBLValorDistancia.Name = "LBLValorDistancia"
        '
        'LBLValorCelulas
        '
        resources.ApplyResources(Me.LBLValorCelulas, "LBLValorCelulas")
        Me.LBLValorCelulas.Name = "LBLValorCelulas"
        '
        'HSBDistancia
        '
        resources.ApplyResources(Me.HSBDistancia, "HSBDistancia")
        Me.HSBDistancia.Name = "HSBDistancia"
        '
        'LBLDistancia
        '
        resources.ApplyResources(Me.LBLDistancia, "LBLDistancia")
        Me.LBLDistancia.Name = "LBLDistancia"
        '
        'CHKColor
        '
        resources.ApplyResources(Me.CHKColor, "CHKColor")
        Me.CHKColor.Name = "CHKColor"
        Me.CHKColor.UseVisualStyleBackColor = True
        '
        'LBLColor
        '
        resources.ApplyResources(Me.LBLColor, "LBLColor")
        Me.LBLColor.Name = "LBLColor"
        '
        'PColor
        '
        resources.ApplyResources(Me.PColor, "PColor")
        Me.PColor.BackColor = System.Drawing.Color.Black
        Me.PColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColor.Name = "PColor"
        '
        'HSBCelulas
        '
        resources.ApplyResources(Me.HSBCelulas, "HSBCelulas")
        Me.HSBCelulas.Maximum = 200
        Me.HSBCelulas.Minimum = 1
        Me.HSBCelulas.Name = "HSBCelulas"
        Me.HSBCelulas.Value = 1
        '
        'LBLCelulas
        '
        resources.ApplyResources(Me.LBLCelulas, "LBLCelulas")
        Me.LBLCelulas.Name = "LBLCelulas"
        '
        'LBTamaños
        '
        resources.ApplyResources(Me.LBTamaños, "LBTamaños")
        Me.LBTamaños.FormattingEnabled = True
        Me.LBTamaños.Name = "LBTamaños"
        '
        'CBRelacionesDeAspecto
        '
        resources.ApplyResources(Me.CBRelacionesDeAspecto, "CBRelacionesDeAspecto")
        Me.CBRelacionesDeAspecto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRelacionesDeAspecto.FormattingEnabled = True
        Me.CBRelacionesDeAspecto.Items.AddRange(New Object() {resources.GetString("CBRelacionesDeAspecto.Items"), resources.GetString("CBRelacionesDeAspecto.Items1"), resources.GetString("CBRelacionesDeAspecto.Items2"), resources.GetString("CBRelacionesDeAspecto.Items3"), resources.GetString("CBRelacionesDeAspecto.Items4"), resources.GetString("CBRelacionesDeAspecto.Items5"), resources.GetString("CBRelacionesDeAspecto.Items6")})
        Me.CBRelacionesDeAspecto.Name = "CBRelacionesDeAspecto"
        '
        'LBLPaleta
        '
        resources.ApplyResources(Me.LBLPaleta, "LBLPaleta")
        Me.LBLPaleta.Name = "LBLPaleta"
        '
        'CBPaletas
        '
        resources.ApplyResources(Me.CBPaletas, "CBPaletas")
        Me.CBPaletas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBPaletas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPaletas.DropDownWidth = 96
        Me.CBPaletas.FormattingEnabled = True
        Me.CBPaletas.Name = "CBPaletas"
        '
        'PBVistaPreviaRuido
        '
        resources.ApplyResources(Me.PBVistaPreviaRuido, "PBVistaPreviaRuido")
        Me.PBVistaPreviaRuido.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPreviaRuido.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPreviaRuido.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVistaPreviaRuido.Name = "PBVistaPreviaRuido"
        Me.PBVistaPreviaRuido.TabStop = False
        '
        'PLineaPaleta
        '
        resources.ApplyResources(Me.PLineaPaleta, "PLineaPaleta")
        Me.PLineaPaleta.Name = "PLineaPaleta"
        '
        'PLineaTamaño
        '
        resources.ApplyResources(Me.PLineaTamaño, "PLineaTamaño")
        Me.PLineaTamaño.Name = "PLineaTamaño"
        '
        'BTNGuardarRuido
        '
        resources.ApplyResources(Me.BTNGuardarRuido, "BTNGuardarRuido")
        Me.BTNGuardarRuido.Name = "BTNGuardarRuido"
        Me.BTNGuardarRuido.UseVisualStyleBackColor = True
        '
        'BTNIniciar
        '
        resources.ApplyResources(Me.BTNIniciar, "BTNIniciar")
        Me.BTNIniciar.Name = "BTNIniciar"
        Me.BTNIniciar.UseVisualStyleBackColor = True
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.Color = System.Drawing.Color.Transparent
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
        '
        'BTNDescartar
        '
        resources.ApplyResources(Me.BTNDescartar, "BTNDescartar")
        Me.BTNDescartar.Name = "BTNDescartar"
        Me.BTNDescartar.UseVisualStyleBackColor = True
        '
        'SFDGuardarRuido
        '
        resources.ApplyResources(Me.SFDGuardarRuido, "SFDGuardarRuido")
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'GBOpcionesGenerales
        '
        resources.ApplyResources(Me.GBOpcionesGenerales, "GBOpcionesGenerales")
        Me.GBOpcionesGenerales.Controls.Add(Me.CHKInvertir)
        Me.GBOpcionesGenerales.Name = "GBOpcionesGenerales"
        Me.GBOpcionesGenerales.TabStop = False
        '
        'CHKInvertir
        '
        resources.ApplyResources(Me.CHKInvertir, "CHKInvertir")
        Me.CHKInvertir.Name = "CHKInvertir"
        Me.CHKInvertir.UseVisualStyleBackColor = True
        '
        'TemporizadorBusqueda
        '
        Me.TemporizadorBusqueda.Interval = 400
        '
        'CHKPrevisualizarRuido
        '
        resources.ApplyResources(Me.CHKPrevisualizarRuido, "CHKPrevisualizarRuido")
        Me.CHKPrevisualizarRuido.Name = "CHKPrevisualizarRuido"
        Me.CHKPrevisualizarRuido.UseVisualStyleBackColor = True
        '
        'FRMRuido
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.CHKPrevisualizarRuido)
        Me.Controls.Add(Me.PInfo)
        Me.Controls.Add(Me.BTNDescartar)
        Me.Controls.Add(Me.BTNGuardarRuido)
        Me.Controls.Add(Me.BTNIniciar)
        Me.Controls.Add(Me.GBRuido)
        Me.Controls.Add(Me.GBOpcionesGenerales)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMRuido"
        Me.ShowInTaskbar = False
        Me.GBRuido.ResumeLayout(False)
        Me.GBRuido.PerformLayout()
        CType(Me.PBVistaPreviaRuido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBOpcionesGenerales.ResumeLayout(False)
        Me.GBOpcionesGenerales.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GBRuido As GroupBox
    Friend WithEvents PBVistaPreviaRuido As PictureBox
    Friend WithEvents LBLPaleta As Label
    Friend WithEvents CBPaletas As ComboBox
    Friend WithEvents CBRelacionesDeAspecto As ComboBox
    Friend WithEvents BTNGuardarRuido As Button
    Friend WithEvents BTNIniciar As Button
    Friend WithEvents LBTamaños As ListBox
    Friend WithEvents CDColor As ColorDialog
    Friend WithEvents BTNDescartar As Button
    Friend WithEvents SFDGuardarRuido As SaveFileDialog
    Friend WithEvents PInfo As Panel
    Friend WithEvents GBOpcionesGenerales As GroupBox
    Friend WithEvents HSBDistancia As HScrollBar
    Friend WithEvents LBLDistancia As Label
    Friend WithEvents CHKColor As CheckBox
    Friend WithEvents LBLColor As Label
    Friend WithEvents PColor As Panel
    Friend WithEvents HSBCelulas As HScrollBar
    Friend WithEvents LBLCelulas As Label
    Friend WithEvents TemporizadorBusqueda As Timer
    Friend WithEvents LBLValorCelulas As Label
    Friend WithEvents LBLValorDistancia As Label
    Friend WithEvents CHKInvertir As CheckBox
    Friend WithEvents CBModo As ComboBox
    Friend WithEvents LBLModo As Label
    Friend WithEvents CBTipoPaleta As ComboBox
    Friend WithEvents PLineaPaleta As Panel
    Friend WithEvents PLineaTamaño As Panel
    Friend WithEvents CHKPrevisualizarRuido As CheckBox
End Class
