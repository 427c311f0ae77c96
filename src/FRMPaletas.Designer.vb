<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPaletas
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMPaletas))
        Me.GBEditor = New System.Windows.Forms.GroupBox()
        Me.PColor15 = New System.Windows.Forms.Panel()
        Me.LBLSeparador = New System.Windows.Forms.Label()
        Me.PColor14 = New System.Windows.Forms.Panel()
        Me.CBTemas = New System.Windows.Forms.ComboBox()
        Me.PColor13 = New System.Windows.Forms.Panel()
        Me.PColor09 = New System.Windows.Forms.Panel()
        Me.PColor12 = New System.Windows.Forms.Panel()
        Me.PColor08 = New System.Windows.Forms.Panel()
        Me.PColor11 = New System.Windows.Forms.Panel()
        Me.PColor10 = New System.Windows.Forms.Panel()
        Me.PColor07 = New System.Windows.Forms.Panel()
        Me.PColor06 = New System.Windows.Forms.Panel()
        Me.PColor05 = New System.Windows.Forms.Panel()
        Me.PColor04 = New System.Windows.Forms.Panel()
        Me.PColor03 = New System.Windows.Forms.Panel()
        Me.PColor02 = New System.Windows.Forms.Panel()
        Me.PColor01 = New System.Windows.Forms.Panel()
        Me.PColor00 = New System.Windows.Forms.Panel()
        Me.PBMarcas = New System.Windows.Forms.PictureBox()
        Me.LBLNumeroColor = New System.Windows.Forms.Label()
        Me.PColorSeleccionado = New System.Windows.Forms.Panel()
        Me.PBEdicionDegradado = New System.Windows.Forms.PictureBox()
        Me.LBLJuegoDeColores = New System.Windows.Forms.Label()
        Me.GBPaleta = New System.Windows.Forms.GroupBox()
        Me.LBLNombre = New System.Windows.Forms.Label()
        Me.CBNumerosDeTrampaVER = New System.Windows.Forms.ComboBox()
        Me.CHKVerPaletaActualTrampa = New System.Windows.Forms.CheckBox()
        Me.CHKVerPaletaActualPrincipal = New System.Windows.Forms.CheckBox()
        Me.LBLCargarPaleta = New System.Windows.Forms.Label()
        Me.CBPaletas = New System.Windows.Forms.ComboBox()
        Me.CBNumerosDeTrampaPROBAR = New System.Windows.Forms.ComboBox()
        Me.CHKProbarComoPaletaDeTrampa = New System.Windows.Forms.CheckBox()
        Me.CHKProbarComoPaletaPrincipal = New System.Windows.Forms.CheckBox()
        Me.BTNProbar = New System.Windows.Forms.Button()
        Me.TXTNombrePaleta = New System.Windows.Forms.TextBox()
        Me.LBLNumeroClores = New System.Windows.Forms.Label()
        Me.BTNGuardar = New System.Windows.Forms.Button()
        Me.PBVistaPreviaPaleta = New System.Windows.Forms.PictureBox()
        Me.LBLValorNumeroClores = New System.Windows.Forms.Label()
        Me.HSBLongitud = New System.Windows.Forms.HScrollBar()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.TemporizadorBusqueda = New System.Windows.Forms.Timer(Me.components)
        Me.CBJuegosDeColores = New System.Windows.Forms.ComboBox()
        Me.ILMiniaturasTemas = New System.Windows.Forms.ImageList(Me.components)
        Me.GBEditor.SuspendLayout()
        CType(Me.PBMarcas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBEdicionDegradado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBPaleta.SuspendLayout()
        CType(Me.PBVistaPreviaPaleta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBEditor
        '
        Me.GBEditor.Controls.Add(Me.PColor15)
        Me.GBEditor.Controls.Add(Me.LBLSeparador)
        Me.GBEditor.Controls.Add(Me.PColor14)
        Me.GBEditor.Controls.Add(Me.CBTemas)
        Me.GBEditor.Controls.Add(Me.PColor13)
        Me.GBEditor.Controls.Add(Me.PColor09)
        Me.GBEditor.Controls.Add(Me.PColor12)
        Me.GBEditor.Controls.Add(Me.PColor08)
        Me.GBEditor.Controls.Add(Me.PColor11)
        Me.GBEditor.Controls.Add(Me.PColor10)
        Me.GBEditor.Controls.Add(Me.PColor07)
        Me.GBEditor.Controls.Add(Me.PColor06)
        Me.GBEditor.Controls.Add(Me.PColor05)
        Me.GBEditor.Controls.Add(Me.PColor04)
        Me.GBEditor.Controls.Add(Me.PColor03)
        Me.GBEditor.Controls.Add(Me.PColor02)
        Me.GBEditor.Controls.Add(Me.PColor01)
        Me.GBEditor.Controls.Add(Me.PColor00)
        Me.GBEditor.Controls.Add(Me.PBMarcas)
        Me.GBEditor.Controls.Add(Me.LBLNumeroColor)
        Me.GBEditor.Controls.Add(Me.PColorSeleccionado)
        Me.GBEditor.Controls.Add(Me.PBEdicionDegradado)
        Me.GBEditor.Controls.Add(Me.LBLJuegoDeColores)
        resources.ApplyResources(Me.GBEditor, "GBEditor")
        Me.GBEditor.Name = "GBEditor"
        Me.GBEditor.TabStop = False
        '
        'PColor15
        '
        Me.PColor15.BackColor = System.Drawing.Color.Transparent
        Me.PColor15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor15.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor15, "PColor15")
        Me.PColor15.Name = "PColor15"
        '
        'LBLSeparador
        '
        resources.ApplyResources(Me.LBLSeparador, "LBLSeparador")
        Me.LBLSeparador.Name = "LBLSeparador"
        '
        'PColor14
        '
        Me.PColor14.BackColor = System.Drawing.Color.Transparent
        Me.PColor14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor14.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor14, "PColor14")
        Me.PColor14.Name = "PColor14"
        '
        'CBTemas
        '
        Me.CBTemas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBTemas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTemas.FormattingEnabled = True
        resources.ApplyResources(Me.CBTemas, "CBTemas")
        Me.CBTemas.Name = "CBTemas"
        '
        'PColor13
        '
        Me.PColor13.BackColor = System.Drawing.Color.Transparent
        Me.PColor13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor13.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor13, "PColor13")
        Me.PColor13.Name = "PColor13"
        '
        'PColor09
        '
        Me.PColor09.BackColor = System.Drawing.Color.Transparent
        Me.PColor09.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor09.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor09, "PColor09")
        Me.PColor09.Name = "PColor09"
        '
        'PColor12
        '
        Me.PColor12.BackColor = System.Drawing.Color.Transparent
        Me.PColor12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor12.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor12, "PColor12")
        Me.PColor12.Name = "PColor12"
        '
        'PColor08
        '
        Me.PColor08.BackColor = System.Drawing.Color.Transparent
        Me.PColor08.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor08.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor08, "PColor08")
        Me.PColor08.Name = "PColor08"
        '
        'PColor11
        '
        Me.PColor11.BackColor = System.Drawing.Color.Transparent
        Me.PColor11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor11.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor11, "PColor11")
        Me.PColor11.Name = "PColor11"
        '
        'PColor10
        '
        Me.PColor10.BackColor = System.Drawing.Color.Transparent
        Me.PColor10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor10.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor10, "PColor10")
        Me.PColor10.Name = "PColor10"
        '
        'PColor07
        '
        Me.PColor07.BackColor = System.Drawing.Color.Transparent
        Me.PColor07.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor07.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor07, "PColor07")
        Me.PColor07.Name = "PColor07"
        '
        'PColor06
        '
        Me.PColor06.BackColor = System.Drawing.Color.Transparent
        Me.PColor06.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor06.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor06, "PColor06")
        Me.PColor06.Name = "PColor06"
        '
        'PColor05
        '
        Me.PColor05.BackColor = System.Drawing.Color.Transparent
        Me.PColor05.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor05.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor05, "PColor05")
        Me.PColor05.Name = "PColor05"
        '
        'PColor04
        '
        Me.PColor04.BackColor = System.Drawing.Color.Transparent
        Me.PColor04.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor04.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor04, "PColor04")
        Me.PColor04.Name = "PColor04"
        '
        'PColor03
        '
        Me.PColor03.BackColor = System.Drawing.Color.Transparent
        Me.PColor03.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor03.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor03, "PColor03")
        Me.PColor03.Name = "PColor03"
        '
        'PColor02
        '
        Me.PColor02.BackColor = System.Drawing.Color.Transparent
        Me.PColor02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor02.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor02, "PColor02")
        Me.PColor02.Name = "PColor02"
        '
        'PColor01
        '
        Me.PColor01.BackColor = System.Drawing.Color.Transparent
        Me.PColor01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor01.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor01, "PColor01")
        Me.PColor01.Name = "PColor01"
        '
        'PColor00
        '
        Me.PColor00.BackColor = System.Drawing.Color.Transparent
        Me.PColor00.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PColor00.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PColor00, "PColor00")
        Me.PColor00.Name = "PColor00"
        '
        'PBMarcas
        '
        resources.ApplyResources(Me.PBMarcas, "PBMarcas")
        Me.PBMarcas.Name = "PBMarcas"
        Me.PBMarcas.TabStop = False
        '
        'LBLNumeroColor
        '
        resources.ApplyResources(Me.LBLNumeroColor, "LBLNumeroColor")
        Me.LBLNumeroColor.Name = "LBLNumeroColor"
        '
        'PColorSeleccionado
        '
        Me.PColorSeleccionado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PColorSeleccionado, "PColorSeleccionado")
        Me.PColorSeleccionado.Name = "PColorSeleccionado"
        '
        'PBEdicionDegradado
        '
        Me.PBEdicionDegradado.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.PBEdicionDegradado, "PBEdicionDegradado")
        Me.PBEdicionDegradado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBEdicionDegradado.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBEdicionDegradado.Name = "PBEdicionDegradado"
        Me.PBEdicionDegradado.TabStop = False
        '
        'LBLJuegoDeColores
        '
        resources.ApplyResources(Me.LBLJuegoDeColores, "LBLJuegoDeColores")
        Me.LBLJuegoDeColores.Name = "LBLJuegoDeColores"
        '
        'GBPaleta
        '
        Me.GBPaleta.Controls.Add(Me.LBLNombre)
        Me.GBPaleta.Controls.Add(Me.CBNumerosDeTrampaVER)
        Me.GBPaleta.Controls.Add(Me.CHKVerPaletaActualTrampa)
        Me.GBPaleta.Controls.Add(Me.CHKVerPaletaActualPrincipal)
        Me.GBPaleta.Controls.Add(Me.LBLCargarPaleta)
        Me.GBPaleta.Controls.Add(Me.CBPaletas)
        Me.GBPaleta.Controls.Add(Me.CBNumerosDeTrampaPROBAR)
        Me.GBPaleta.Controls.Add(Me.CHKProbarComoPaletaDeTrampa)
        Me.GBPaleta.Controls.Add(Me.CHKProbarComoPaletaPrincipal)
        Me.GBPaleta.Controls.Add(Me.BTNProbar)
        Me.GBPaleta.Controls.Add(Me.TXTNombrePaleta)
        Me.GBPaleta.Controls.Add(Me.LBLNumeroClores)
        Me.GBPaleta.Controls.Add(Me.BTNGuardar)
        Me.GBPaleta.Controls.Add(Me.PBVistaPreviaPaleta)
        Me.GBPaleta.Controls.Add(Me.LBLValorNumeroClores)
        Me.GBPaleta.Controls.Add(Me.HSBLongitud)
        resources.ApplyResources(Me.GBPaleta, "GBPaleta")
        Me.GBPaleta.Name = "GBPaleta"
        Me.GBPaleta.TabStop = False
        '
        'LBLNombre
        '
        resources.ApplyResources(Me.LBLNombre, "LBLNombre")
        Me.LBLNombre.Name = "LBLNombre"
        '
        'CBNumerosDeTrampaVER
        '
        Me.CBNumerosDeTrampaVER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CBNumerosDeTrampaVER, "CBNumerosDeTrampaVER")
        Me.CBNumerosDeTrampaVER.FormattingEnabled = True
        Me.CBNumerosDeTrampaVER.Name = "CBNumerosDeTrampaVER"
        '
        'CHKVerPaletaActualTrampa
        '
        resources.ApplyResources(Me.CHKVerPaletaActualTrampa, "CHKVerPaletaActualTrampa")
        Me.CHKVerPaletaActualTrampa.Name = "CHKVerPaletaActualTrampa"
        Me.CHKVerPaletaActualTrampa.UseVisualStyleBackColor = True
        '
        'CHKVerPaletaActualPrincipal
        '
        resources.ApplyResources(Me.CHKVerPaletaActualPrincipal, "CHKVerPaletaActualPrincipal")
        Me.CHKVerPaletaActualPrincipal.Checked = True
        Me.CHKVerPaletaActualPrincipal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerPaletaActualPrincipal.Name = "CHKVerPaletaActualPrincipal"
        Me.CHKVerPaletaActualPrincipal.UseVisualStyleBackColor = True
        '
        'LBLCargarPaleta
        '
        resources.ApplyResources(Me.LBLCargarPaleta, "LBLCargarPaleta")
        Me.LBLCargarPaleta.Name = "LBLCargarPaleta"
        '
        'CBPaletas
        '
        Me.CBPaletas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBPaletas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPaletas.FormattingEnabled = True
        resources.ApplyResources(Me.CBPaletas, "CBPaletas")
        Me.CBPaletas.Name = "CBPaletas"
        '
        'CBNumerosDeTrampaPROBAR
        '
        Me.CBNumerosDeTrampaPROBAR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CBNumerosDeTrampaPROBAR, "CBNumerosDeTrampaPROBAR")
        Me.CBNumerosDeTrampaPROBAR.FormattingEnabled = True
        Me.CBNumerosDeTrampaPROBAR.Name = "CBNumerosDeTrampaPROBAR"
        '
        'CHKProbarComoPaletaDeTrampa
        '
        resources.ApplyResources(Me.CHKProbarComoPaletaDeTrampa, "CHKProbarComoPaletaDeTrampa")
        Me.CHKProbarComoPaletaDeTrampa.Name = "CHKProbarComoPaletaDeTrampa"
        Me.CHKProbarComoPaletaDeTrampa.UseVisualStyleBackColor = True
        '
        'CHKProbarComoPaletaPrincipal
        '
        resources.ApplyResources(Me.CHKProbarComoPaletaPrincipal, "CHKProbarComoPaletaPrincipal")
        Me.CHKProbarComoPaletaPrincipal.Checked = True
        Me.CHKProbarComoPaletaPrincipal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKProbarComoPaletaPrincipal.Name = "CHKProbarComoPaletaPrincipal"
        Me.CHKProbarComoPaletaPrincipal.UseVisualStyleBackColor = True
        '
        'BTNProbar
        '
        resources.ApplyResources(Me.BTNProbar, "BTNProbar")
        Me.BTNProbar.Name = "BTNProbar"
        Me.BTNProbar.UseVisualStyleBackColor = True
        '
        'TXTNombrePaleta
        '
        resources.ApplyResources(Me.TXTNombrePaleta, "TXTNombrePaleta")
        Me.TXTNombrePaleta.ForeColor = System.Drawing.Color.Gray
        Me.TXTNombrePaleta.Name = "TXTNombrePaleta"
        '
        'LBLNumeroClores
        '
        resources.ApplyResources(Me.LBLNumeroClores, "LBLNumeroClores")
        Me.LBLNumeroClores.Name = "LBLNumeroClores"
        '
        'BTNGuardar
        '
        resources.ApplyResources(Me.BTNGuardar, "BTNGuardar")
        Me.BTNGuardar.Name = "BTNGuardar"
        Me.BTNGuardar.UseVisualStyleBackColor = True
        '
        'PBVistaPreviaPaleta
        '
        Me.PBVistaPreviaPaleta.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.PBVistaPreviaPaleta, "PBVistaPreviaPaleta")
        Me.PBVistaPreviaPaleta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBVistaPreviaPaleta.Cursor = System.Windows.Forms.Cursors.Default
        Me.PBVistaPreviaPaleta.Name = "PBVistaPreviaPaleta"
        Me.PBVistaPreviaPaleta.TabStop = False
        '
        'LBLValorNumeroClores
        '
        resources.ApplyResources(Me.LBLValorNumeroClores, "LBLValorNumeroClores")
        Me.LBLValorNumeroClores.Name = "LBLValorNumeroClores"
        '
        'HSBLongitud
        '
        resources.ApplyResources(Me.HSBLongitud, "HSBLongitud")
        Me.HSBLongitud.LargeChange = 1
        Me.HSBLongitud.Maximum = 10
        Me.HSBLongitud.Name = "HSBLongitud"
        Me.HSBLongitud.Value = 8
        '
        'CDColor
        '
        Me.CDColor.FullOpen = True
        '
        'TemporizadorBusqueda
        '
        Me.TemporizadorBusqueda.Interval = 400
        '
        'CBJuegosDeColores
        '
        Me.CBJuegosDeColores.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBJuegosDeColores.FormattingEnabled = True
        resources.ApplyResources(Me.CBJuegosDeColores, "CBJuegosDeColores")
        Me.CBJuegosDeColores.Name = "CBJuegosDeColores"
        '
        'ILMiniaturasTemas
        '
        Me.ILMiniaturasTemas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasTemas, "ILMiniaturasTemas")
        Me.ILMiniaturasTemas.TransparentColor = System.Drawing.Color.Transparent
        '
        'FRMPaletas
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GBPaleta)
        Me.Controls.Add(Me.GBEditor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMPaletas"
        Me.GBEditor.ResumeLayout(False)
        Me.GBEditor.PerformLayout()
        CType(Me.PBMarcas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBEdicionDegradado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBPaleta.ResumeLayout(False)
        Me.GBPaleta.PerformLayout()
        CType(Me.PBVistaPreviaPaleta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBEditor As System.Windows.Forms.GroupBox
    Friend WithEvents LBLSeparador As System.Windows.Forms.Label
    Friend WithEvents CBTemas As System.Windows.Forms.ComboBox
    Friend WithEvents PColor09 As System.Windows.Forms.Panel
    Friend WithEvents PColor08 As System.Windows.Forms.Panel
    Friend WithEvents PColor07 As System.Windows.Forms.Panel
    Friend WithEvents PColor06 As System.Windows.Forms.Panel
    Friend WithEvents PColor05 As System.Windows.Forms.Panel
    Friend WithEvents PColor04 As System.Windows.Forms.Panel
    Friend WithEvents PColor03 As System.Windows.Forms.Panel
    Friend WithEvents PColor02 As System.Windows.Forms.Panel
    Friend WithEvents PColor01 As System.Windows.Forms.Panel
    Friend WithEvents PColor00 As System.Windows.Forms.Panel
    Friend WithEvents PBMarcas As System.Windows.Forms.PictureBox
    Friend WithEvents LBLNumeroColor As System.Windows.Forms.Label
    Friend WithEvents PColorSeleccionado As System.Windows.Forms.Panel
    Friend WithEvents PBEdicionDegradado As System.Windows.Forms.PictureBox
    Friend WithEvents LBLJuegoDeColores As System.Windows.Forms.Label
    Friend WithEvents GBPaleta As System.Windows.Forms.GroupBox
    Friend WithEvents LBLNumeroClores As System.Windows.Forms.Label
    Friend WithEvents BTNGuardar As System.Windows.Forms.Button
    Friend WithEvents PBVistaPreviaPaleta As System.Windows.Forms.PictureBox
    Friend WithEvents LBLValorNumeroClores As System.Windows.Forms.Label
    Friend WithEvents HSBLongitud As System.Windows.Forms.HScrollBar
    Friend WithEvents CDColor As System.Windows.Forms.ColorDialog
    Friend WithEvents TXTNombrePaleta As System.Windows.Forms.TextBox
    Friend WithEvents BTNProbar As System.Windows.Forms.Button
    Friend WithEvents TemporizadorBusqueda As System.Windows.Forms.Timer
    Friend WithEvents CBNumerosDeTrampaPROBAR As System.Windows.Forms.ComboBox
    Friend WithEvents CHKProbarComoPaletaDeTrampa As System.Windows.Forms.CheckBox
    Friend WithEvents CHKProbarComoPaletaPrincipal As System.Windows.Forms.CheckBox
    Friend WithEvents LBLCargarPaleta As System.Windows.Forms.Label
    Friend WithEvents CBPaletas As System.Windows.Forms.ComboBox
    Friend WithEvents CBNumerosDeTrampaVER As System.Windows.Forms.ComboBox
    Friend WithEvents CHKVerPaletaActualTrampa As System.Windows.Forms.CheckBox
    Friend WithEvents CHKVerPaletaActualPrincipal As System.Windows.Forms.CheckBox
    Friend WithEvents LBLNombre As System.Windows.Forms.Label
    Friend WithEvents CBJuegosDeColores As System.Windows.Forms.ComboBox
    Friend WithEvents ILMiniaturasTemas As System.Windows.Forms.ImageList
    Friend WithEvents PColor15 As System.Windows.Forms.Panel
    Friend WithEvents PColor14 As System.Windows.Forms.Panel
    Friend WithEvents PColor13 As System.Windows.Forms.Panel
    Friend WithEvents PColor12 As System.Windows.Forms.Panel
    Friend WithEvents PColor11 As System.Windows.Forms.Panel
    Friend WithEvents PColor10 As System.Windows.Forms.Panel
End Class
