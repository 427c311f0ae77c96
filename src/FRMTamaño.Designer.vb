<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMTamaño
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMTamaño))
        Me.GBAjustarTamaño = New System.Windows.Forms.GroupBox()
        Me.LBLRelacionAspecto = New System.Windows.Forms.Label()
        Me.CBRelacionAspecto = New System.Windows.Forms.ComboBox()
        Me.PEncadenado = New System.Windows.Forms.Panel()
        Me.PBVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.CHKVerTamañoActual = New System.Windows.Forms.CheckBox()
        Me.LBLValorAlto = New System.Windows.Forms.Label()
        Me.LBLValorAncho = New System.Windows.Forms.Label()
        Me.HSBAlto = New System.Windows.Forms.HScrollBar()
        Me.HSBAncho = New System.Windows.Forms.HScrollBar()
        Me.LBLAlto = New System.Windows.Forms.Label()
        Me.LBLAncho = New System.Windows.Forms.Label()
        Me.PInfo = New System.Windows.Forms.Panel()
        Me.BTNAplicar = New System.Windows.Forms.Button()
        Me.GBAjustarTamaño.SuspendLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBAjustarTamaño
        '
        Me.GBAjustarTamaño.Controls.Add(Me.LBLRelacionAspecto)
        Me.GBAjustarTamaño.Controls.Add(Me.CBRelacionAspecto)
        Me.GBAjustarTamaño.Controls.Add(Me.PEncadenado)
        Me.GBAjustarTamaño.Controls.Add(Me.PBVistaPrevia)
        Me.GBAjustarTamaño.Controls.Add(Me.CHKVerTamañoActual)
        Me.GBAjustarTamaño.Controls.Add(Me.LBLValorAlto)
        Me.GBAjustarTamaño.Controls.Add(Me.LBLValorAncho)
        Me.GBAjustarTamaño.Controls.Add(Me.HSBAlto)
        Me.GBAjustarTamaño.Controls.Add(Me.HSBAncho)
        Me.GBAjustarTamaño.Controls.Add(Me.LBLAlto)
        Me.GBAjustarTamaño.Controls.Add(Me.LBLAncho)
        resources.ApplyResources(Me.GBAjustarTamaño, "GBAjustarTamaño")
        Me.GBAjustarTamaño.Name = "GBAjustarTamaño"
        Me.GBAjustarTamaño.TabStop = False
        '
        'LBLRelacionAspecto
        '
        resources.ApplyResources(Me.LBLRelacionAspecto, "LBLRelacionAspecto")
        Me.LBLRelacionAspecto.Name = "LBLRelacionAspecto"
        '
        'CBRelacionAspecto
        '
        Me.CBRelacionAspecto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBRelacionAspecto.FormattingEnabled = True
        resources.ApplyResources(Me.CBRelacionAspecto, "CBRelacionAspecto")
        Me.CBRelacionAspecto.Name = "CBRelacionAspecto"
        '
        'PEncadenado
        '
        resources.ApplyResources(Me.PEncadenado, "PEncadenado")
        Me.PEncadenado.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PEncadenado.Name = "PEncadenado"
        Me.PEncadenado.Tag = "DES"
        '
        'PBVistaPrevia
        '
        Me.PBVistaPrevia.BackColor = System.Drawing.Color.Black
        Me.PBVistaPrevia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PBVistaPrevia, "PBVistaPrevia")
        Me.PBVistaPrevia.Name = "PBVistaPrevia"
        Me.PBVistaPrevia.TabStop = False
        '
        'CHKVerTamañoActual
        '
        resources.ApplyResources(Me.CHKVerTamañoActual, "CHKVerTamañoActual")
        Me.CHKVerTamañoActual.Checked = True
        Me.CHKVerTamañoActual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKVerTamañoActual.Name = "CHKVerTamañoActual"
        Me.CHKVerTamañoActual.UseVisualStyleBackColor = True
        '
        'LBLValorAlto
        '
        resources.ApplyResources(Me.LBLValorAlto, "LBLValorAlto")
        Me.LBLValorAlto.Name = "LBLValorAlto"
        '
        'LBLValorAncho
        '
        resources.ApplyResources(Me.LBLValorAncho, "LBLValorAncho")
        Me.LBLValorAncho.Name = "LBLValorAncho"
        '
        'HSBAlto
        '
        resources.ApplyResources(Me.HSBAlto, "HSBAlto")
        Me.HSBAlto.Name = "HSBAlto"
        '
        'HSBAncho
        '
        resources.ApplyResources(Me.HSBAncho, "HSBAncho")
        Me.HSBAncho.Name = "HSBAncho"
        '
        'LBLAlto
        '
        resources.ApplyResources(Me.LBLAlto, "LBLAlto")
        Me.LBLAlto.Name = "LBLAlto"
        '
        'LBLAncho
        '
        resources.ApplyResources(Me.LBLAncho, "LBLAncho")
        Me.LBLAncho.Name = "LBLAncho"
        '
        'PInfo
        '
        resources.ApplyResources(Me.PInfo, "PInfo")
        Me.PInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfo.Name = "PInfo"
        '
        'BTNAplicar
        '
        resources.ApplyResources(Me.BTNAplicar, "BTNAplicar")
        Me.BTNAplicar.Name = "BTNAplicar"
        '
        'FRMTamaño
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PInfo)
        Me.Controls.Add(Me.BTNAplicar)
        Me.Controls.Add(Me.GBAjustarTamaño)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMTamaño"
        Me.ShowInTaskbar = False
        Me.GBAjustarTamaño.ResumeLayout(False)
        Me.GBAjustarTamaño.PerformLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBAjustarTamaño As System.Windows.Forms.GroupBox
    Friend WithEvents LBLValorAlto As System.Windows.Forms.Label
    Friend WithEvents LBLValorAncho As System.Windows.Forms.Label
    Friend WithEvents HSBAlto As System.Windows.Forms.HScrollBar
    Friend WithEvents HSBAncho As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLAlto As System.Windows.Forms.Label
    Friend WithEvents LBLAncho As System.Windows.Forms.Label
    Friend WithEvents CHKVerTamañoActual As System.Windows.Forms.CheckBox
    Friend WithEvents PBVistaPrevia As System.Windows.Forms.PictureBox
    Friend WithEvents PEncadenado As System.Windows.Forms.Panel
    Friend WithEvents CBRelacionAspecto As System.Windows.Forms.ComboBox
    Friend WithEvents LBLRelacionAspecto As System.Windows.Forms.Label
    Friend WithEvents PInfo As System.Windows.Forms.Panel
    Friend WithEvents BTNAplicar As System.Windows.Forms.Button
End Class
