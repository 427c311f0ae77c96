<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMAgregado
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMAgregado))
        Me.GBAgregado = New System.Windows.Forms.GroupBox()
        Me.LBMetodosColoracion = New System.Windows.Forms.ListBox()
        Me.RBSemilla = New System.Windows.Forms.RadioButton()
        Me.BTNExaminar = New System.Windows.Forms.Button()
        Me.RBImagen = New System.Windows.Forms.RadioButton()
        Me.CBTipoPaleta = New System.Windows.Forms.ComboBox()
        Me.HSBTamaño = New System.Windows.Forms.HScrollBar()
        Me.LBLTamaño = New System.Windows.Forms.Label()
        Me.LBLMetodoColoracion = New System.Windows.Forms.Label()
        Me.LBTamaños = New System.Windows.Forms.ListBox()
        Me.CBRelacionesDeAspecto = New System.Windows.Forms.ComboBox()
        Me.LBLPaleta = New System.Windows.Forms.Label()
        Me.CBPaletas = New System.Windows.Forms.ComboBox()
        Me.PBVistaPreviaAgregado = New System.Windows.Forms.PictureBox()
        Me.PLineaPaleta = New System.Windows.Forms.Panel()
        Me.PLineaTamaño = New System.Windows.Forms.Panel()
        Me.BTNGuardarAgregado = New System.Windows.Forms.Button()
        Me.BTNIniciar = New System.Windows.Forms.Button()
        Me.CDColorFondo = New System.Windows.Forms.ColorDialog()
        Me.BTNDescartar = New System.Windows.Forms.Button()
        Me.SFDGuardarAgregado = New System.Windows.Forms.SaveFileDialog()
        Me.TemporizadorAgregado = New System.Windows.Forms.Timer(Me.components)
        Me.TemporizadorBusqueda = New System.Windows.Forms.Timer(Me.components)
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.GBOpcionesGenerales = New System.Windows.Forms.GroupBox()
        Me.CHKFondo = New System.Windows.Forms.CheckBox()
        Me.PColorFondo = New System.Windows.Forms.Panel()
        Me.OFDImagen = New System.Windows.Forms.OpenFileDialog()
        Me.CHKPrevisualizarAgregado = New System.Windows.Forms.CheckBox()
        Me.RBEden = New System.Windows.Forms.RadioButton()
        Me.RBDLA = New System.Windows.Forms.RadioButton()
        Me.GBAgregado.SuspendLayout()
        CType(Me.PBVistaPreviaAgregado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBOpcionesGenerales.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBAgregado
        '
        resources.ApplyResources(Me.GBAgregado, "GBAgregado")
        Me.GBAgregado.BackColor = System.Drawing.Color.Transparent
        Me.GBAgregado.Controls.Add(Me.LBMetodosColoracion)
        Me.GBAgregado.Controls.Add(Me.RBSemilla)
        Me.GBAgregado.Controls.Add(Me.BTNExaminar)
        Me.GBAgregado.Controls.Add(Me.RBImagen)
        Me.GBAgregado.Controls.Add(Me.CBTipoPaleta)
        Me.GBAgregado.Controls.Add(Me.HSBTamaño)
        Me.GBAgregado.Controls.Add(Me.LBLTamaño)
        Me.GBAgregado.Controls.Add(Me.LBLMetodoColoracion)
        Me.GBAgregado.Controls.Add(Me.LBTamaños)
        Me.GBAgregado.Controls.Add(Me.CBRelacionesDeAspecto)
        Me.GBAgregado.Controls.Add(Me.LBLPaleta)
        Me.GBAgregado.Controls.Add(Me.CBPaletas)
        Me.GBAgregado.Controls.Add(Me.PBVistaPreviaAgregado)
        Me.GBAgregado.Controls.Add(Me.PLineaPaleta)
        Me.GBAgregado.Controls.Add(Me.PLineaTamaño)
        Me.GBAgregado.Name = "GBAgregado"
        Me.GBAgregado.TabStop = False
        '
        'LBMetodosColoracion
        '
        resources.ApplyResources(Me.LBMetodosColoracion, "LBMetodosColoracion")
        Me.LBMetodosColoracion.FormattingEnabled = True
        Me.LBMetodosColoracion.Items.AddRange(New Object() {resources.GetString("LBMetodosColoracion.Items"), resources.GetString("LBMetodosColoracion.Items1"), resources.GetString("LBMetodosColoracion.Items2")})
        Me.LBMetodosColoracion.Name = "LBMetodosColoracion"
        '
        'RBSemilla
        '
        resources.ApplyResources(Me.RBSemilla, "RBSemilla")
        Me.RBSemilla.Name = "RBSemilla"
        Me.RBSemilla.UseVisualStyleBackColor = True
        '
        'BTNExaminar
        '
        resources.ApplyResources(Me.BTNExaminar, "BTNExaminar")
        Me.BTNExaminar.Name = "BTNExaminar"
        Me.BTNExaminar.UseVisualStyleBackColor = True
        '
        'RBImagen
        '
        resources.ApplyResources(Me.RBImagen, "RBImagen")
        Me.RBImagen.Name = "RBImagen"
        Me.RBImagen.UseVisualStyleBackColor = True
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
        'HSBTamaño
        '
        resources.ApplyResources(Me.HSBTamaño, "HSBTamaño")
        Me.HSBTamaño.Name = "HSBTamaño"
        '
        'LBLTamaño
        '
        resources.ApplyResources(Me.LBLTamaño, "LBLTamaño")
        Me.LBLTamaño.Name = "LBLTamaño"
        '
        'LBLMetodoColoracion
        '
        resources.ApplyResources(Me.LBLMetodoColoracion, "LBLMetodoColoracion")
        Me.LBLMetodoColoracion.Name = "LBLMetodoColoracion"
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
        'PBVistaPreviaAgregado
        '
        resources.ApplyResources(Me.PBVistaPreviaAgregado, "PBVistaPreviaAgregado")
        Me.PBVistaPreviaAgregado.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPreviaAgregado.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPreviaAgregado.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.PBVistaPreviaAgregado.Name = "PBVistaPreviaAgregado"
        Me.PBVistaPreviaAgregado.TabStop = False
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
        'BTNGuardarAgregado
        '
        resources.ApplyResources(Me.BTNGuardarAgregado, "BTNGuardarAgregado")
        Me.BTNGuardarAgregado.Name = "BTNGuardarAgregado"
        Me.BTNGuardarAgregado.UseVisualStyleBackColor = True
        '
        'BTNIniciar
        '
        resources.ApplyResources(Me.BTNIniciar, "BTNIniciar")
        Me.BTNIniciar.Name = "BTNIniciar"
        Me.BTNIniciar.UseVisualStyleBackColor = True
        '
        'CDColorFondo
        '
        Me.CDColorFondo.AnyColor = True
        Me.CDColorFondo.Color = System.Drawing.Color.Transparent
        Me.CDColorFondo.FullOpen = True
        Me.CDColorFondo.SolidColorOnly = True
        '
        'BTNDescartar
        '
        resources.ApplyResources(Me.BTNDescartar, "BTNDescartar")
        Me.BTNDescartar.Name = "BTNDescartar"
        Me.BTNDescartar.UseVisualStyleBackColor = True
        '
        'SFDGuardarAgregado
        '
        resources.ApplyResources(Me.SFDGuardarAgregado, "SFDGuardarAgregado")
        '
        'TemporizadorAgregado
        '
        Me.TemporizadorAgregado.Interval = 400
        '
        'TemporizadorBusqueda
        '
        Me.TemporizadorBusqueda.Interval = 400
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
        Me.GBOpcionesGenerales.Controls.Add(Me.CHKFondo)
        Me.GBOpcionesGenerales.Controls.Add(Me.PColorFondo)
        Me.GBOpcionesGenerales.Name = "GBOpcionesGenerales"
        Me.GBOpcionesGenerales.TabStop = False
        '
        'CHKFondo
        '
        resources.ApplyResources(Me.CHKFondo, "CHKFondo")
        Me.CHKFondo.Name = "CHKFondo"
        Me.CHKFondo.UseVisualStyleBackColor = True
        '
        'PColorFondo
        '
        resources.ApplyResources(Me.PColorFondo, "PColorFondo")
        Me.PColorFondo.BackColor = System.Drawing.Color.Black
        Me.PColorFondo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorFondo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorFondo.Name = "PColorFondo"
        '
        'OFDImagen
        '
        resources.ApplyResources(Me.OFDImagen, "OFDImagen")
        '
        'CHKPrevisualizarAgregado
        '
        resources.ApplyResources(Me.CHKPrevisualizarAgregado, "CHKPrevisualizarAgregado")
        Me.CHKPrevisualizarAgregado.Name = "CHKPrevisualizarAgregado"
        Me.CHKPrevisualizarAgregado.UseVisualStyleBackColor = True
        '
        'RBEden
        '
        resources.ApplyResources(Me.RBEden, "RBEden")
        Me.RBEden.Name = "RBEden"
        Me.RBEden.UseVisualStyleBackColor = True
        '
        'RBDLA
        '
        resources.ApplyResources(Me.RBDLA, "RBDLA")
        Me.RBDLA.Checked = True
        Me.RBDLA.Name = "RBDLA"
        Me.RBDLA.TabStop = True
        Me.RBDLA.UseVisualStyleBackColor = True
        '
        'FRMAgregado
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.RBDLA)
        Me.Controls.Add(Me.RBEden)
        Me.Controls.Add(Me.CHKPrevisualizarAgregado)
        Me.Controls.Add(Me.PInfo)
        Me.Controls.Add(Me.BTNDescartar)
        Me.Controls.Add(Me.BTNGuardarAgregado)
        Me.Controls.Add(Me.BTNIniciar)
        Me.Controls.Add(Me.GBAgregado)
        Me.Controls.Add(Me.GBOpcionesGenerales)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMAgregado"
        Me.ShowInTaskbar = False
        Me.GBAgregado.ResumeLayout(False)
        Me.GBAgregado.PerformLayout()
        CType(Me.PBVistaPreviaAgregado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBOpcionesGenerales.ResumeLayout(False)
        Me.GBOpcionesGenerales.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GBAgregado As GroupBox
    Friend WithEvents PBVistaPreviaAgregado As PictureBox
    Friend WithEvents LBLPaleta As Label
    Friend WithEvents CBPaletas As ComboBox
    Friend WithEvents CBRelacionesDeAspecto As ComboBox
    Friend WithEvents LBLMetodoColoracion As Label
    Friend WithEvents BTNGuardarAgregado As Button
    Friend WithEvents BTNIniciar As Button
    Friend WithEvents LBTamaños As ListBox
    Friend WithEvents CDColorFondo As ColorDialog
    Friend WithEvents BTNDescartar As Button
    Friend WithEvents HSBTamaño As HScrollBar
    Friend WithEvents LBLTamaño As Label
    Friend WithEvents SFDGuardarAgregado As SaveFileDialog
    Friend WithEvents TemporizadorAgregado As Timer
    Friend WithEvents TemporizadorBusqueda As Timer
    Friend WithEvents PInfo As Panel
    Friend WithEvents GBOpcionesGenerales As GroupBox
    Friend WithEvents CHKFondo As CheckBox
    Friend WithEvents PColorFondo As Panel
    Friend WithEvents CBTipoPaleta As ComboBox
    Friend WithEvents PLineaPaleta As Panel
    Friend WithEvents PLineaTamaño As Panel
    Friend WithEvents LBMetodosColoracion As ListBox
    Friend WithEvents RBSemilla As RadioButton
    Friend WithEvents BTNExaminar As Button
    Friend WithEvents RBImagen As RadioButton
    Friend WithEvents OFDImagen As OpenFileDialog
    Friend WithEvents CHKPrevisualizarAgregado As CheckBox
    Friend WithEvents RBEden As RadioButton
    Friend WithEvents RBDLA As RadioButton
End Class
